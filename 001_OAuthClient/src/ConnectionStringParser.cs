/*
 * Reads a connection string one pair per ReadNextPair call, keeping the position between calls and
 * reusing one buffer. Each call runs a character state machine over key, '=', and an unquoted,
 * single-quoted or double-quoted value, and it stops at the ';' that ends the pair. Keys are
 * trimmed on the right and validated, unquoted values are trimmed on both sides, and quoted values
 * are kept exactly. Malformed input throws a ConnectionStringException with the position.
 */
namespace OAuthClient
{
	using System;
	#pragma warning disable 0168, 1591
	class ConnectionStringParser
	{
		private string text;
		private int position;
		private SchemaXmlBuilder buffer;
		public ConnectionStringParser(string connectionString)
		{
			if(connectionString == null)
			{
				throw CacheErrors.Q("ConnectionStringException", "The connection string is invalid.");
			}

			this.text = connectionString;
			this.position = 0;
			this.buffer = new SchemaXmlBuilder();
		}

		/// <summary>
		/// Trailing separators or whitespace give one more pair with every field null before null
		/// is returned: "a=1; " yields the a pair, then an empty pair, then null.
		/// </summary>
		public ConnectionStringPair ReadNextPair()
		{
			if(this.position >= this.text.Length)
			{
				return null;
			}

			ConnectionStringPair pair = new ConnectionStringPair();
			this.buffer.SetLength(0);
			// States: 1 before key, 2 in key, 3 after '=', 4 before value, 5 unquoted value, 6/7
			// inside and just after a double quote, 8/9 likewise for single quotes, 10 after a
			// closing quote, 11 after a NUL.
			int state = 1;
			int length = this.text.Length;
			char current = '\0';
			for(; this.position < length; this.position++)
			{
				current = this.text[this.position];
				switch(state)
				{
	
					case 1:
						if(';' == current || char.IsWhiteSpace(current))
						{
							break;
						}

						if('\0' == current)
						{
							state = 11;
						}
						else if('=' != current)
						{
							state = 2;
							this.buffer.Append(current);
						}
						else
						{
							state = 3;
						}

						break;
	
					case 2:
						if('=' != current)
						{
							this.buffer.Append(current);
						}
						else
						{
							state = 3;
						}

						break;
	
					// A second '=' right after the first is an escaped '=' in the key, so a==b=1
					// gives key a=b.
					case 3:
						if('=' == current)
						{
							state = 2;
							this.buffer.Append('=');
						}
						else
						{
							// The character after '=' is not consumed here: state becomes 4 and
							// the code after the switch treats that same character as the start of
							// the value.
							pair.OriginalKey = ConnectionStringParser.TrimKey(this.buffer);
							pair.NormalizedKey = StringHelper.dK(pair.OriginalKey);
							if(pair.NormalizedKey == null || pair.NormalizedKey.Length == 0)
							{
								throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
							}

							if(!ConnectionStringParser.IsValidKey(pair.NormalizedKey))
							{
								throw CacheErrors.Q("ConnectionStringException", "Invalid connection string key name [{0}]", pair.NormalizedKey);
							}

							this.buffer.SetLength(0);
							state = 4;
						}

						break;
	
					case 4:
					case 5:
					case 10:
						break;
	
					case 6:
						if('"' == current)
						{
							state = 7;
						}
						else if('\0' == current)
						{
							throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
						}
						else
						{
							this.buffer.Append(current);
						}

						break;
	
					// A doubled quote is one literal quote. Any other character closes the value,
					// which is stored untrimmed, and that character is then checked by the state
					// 10 code below.
					case 7:
						if('"' == current)
						{
							state = 6;
							this.buffer.Append(current);
						}
						else
						{
							pair.ParsedValue = ConnectionStringParser.TrimValue(this.buffer, false);
							state = 10;
						}

						break;
	
					case 8:
						if('\'' == current)
						{
							state = 9;
						}
						else if('\0' == current)
						{
							throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
						}
						else
						{
							this.buffer.Append(current);
						}

						break;
	
					case 9:
						if('\'' == current)
						{
							state = 8;
							this.buffer.Append(current);
						}
						else
						{
							pair.ParsedValue = ConnectionStringParser.TrimValue(this.buffer, false);
							state = 10;
						}

						break;
	
					case 11:
						if(current == 0 || char.IsWhiteSpace(current))
						{
						}
						else
						{
							throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
						}

						break;
	
					default:
						throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
				}

				// These checks run after the switch so that a state set inside it, such as 4 from
				// state 3 or 10 from state 7 or 9, also handles the current character.
				if(state == 5)
				{
					if(';' == current)
					{
						break;
					}

					this.buffer.Append(current);
				}
				else if(state == 4)
				{
					if('\'' == current)
					{
						state = 8;
					}
					else if('"' == current)
					{
						state = 6;
					}
					else if(char.IsWhiteSpace(current))
					{
						// Whitespace between '=' and the value is skipped.
					}
					else if(';' != current && '\0' != current)
					{
						state = 5;
						this.buffer.Append(current);
					}
					else
					{
						// A ';' or NUL right after '=' ends the pair and leaves ParsedValue null.
						break;
					}
				}
				else if(state == 10)
				{
					// After a closing quote only whitespace, ';' or NUL may follow; x='a'b throws
					// here.
					if(char.IsWhiteSpace(current))
					{
						continue;
					}

					if(';' == current)
					{
						break;
					}

					if('\0' == current)
					{
						state = 11;
					}
					else
					{
						throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
					}
				}

			}

			// At the end of the pair, a key with no '=' (state 2) or an unclosed quote (6, 8)
			// throws. A key ending in '=' (3) gets a key and no value.
			switch(state)
			{
	
				case 1:
				case 4:
				case 11:
					break;
	
				case 2:
				case 6:
				case 8:
					throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
	
				case 3:
					pair.OriginalKey = ConnectionStringParser.TrimKey(this.buffer);
					pair.NormalizedKey = StringHelper.dK(pair.OriginalKey);
					if(pair.NormalizedKey == null || pair.NormalizedKey.Length <= 0)
					{
						throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
					}

					break;
	
				// An unquoted value ending in a quote character is rejected, so x=ab' throws.
				case 5:
					pair.ParsedValue = ConnectionStringParser.TrimValue(this.buffer, true);
					char lastChar = pair.ParsedValue.Length > 0 ? pair.ParsedValue[pair.ParsedValue.Length - 1] : '\0';
					if('\'' == lastChar || '"' == lastChar)
					{
						throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
					}

					break;
	
				case 7:
				case 9:
				case 10:
					pair.ParsedValue = ConnectionStringParser.TrimValue(this.buffer, false);
					break;
	
				default:
					throw CacheErrors.Q("ConnectionStringException", "Invalid connection string syntax at index [{0}]", this.position);
			}

			// A loop that stopped on ';' leaves position on it, so stepping past lets the next
			// call start on the following pair.
			if(';' == current && this.position < this.text.Length)
			{
				this.position++;
			}

			return pair;
		}

		/// <summary>
		/// Only trailing whitespace is cut; leading whitespace never reaches the buffer because
		/// state 1 skips it.
		/// </summary>
		private static string TrimKey(SchemaXmlBuilder holder)
		{
			int end = holder.Length();
			for(; 0 < end && char.IsWhiteSpace(holder.F(end - 1)); end--)
			{
			}

			string key = StringHelper2.Substring(holder, 0, end);
			return key;
		}

		private static string TrimValue(SchemaXmlBuilder holder, bool trimStart)
		{
			int end = holder.Length();
			int start = 0;
			if(trimStart)
			{
				for(; start < end; start++)
				{
					if(!char.IsWhiteSpace(holder.F(start)))
					{
						break;
					}

				}

				for(; 0 < end && char.IsWhiteSpace(holder.F(end - 1)); end--)
				{
				}

			}

			string value = StringHelper2.Substring(holder, start, end);
			return value;
		}

		/// <summary>
		/// A valid key is non-empty, starts with neither ';' nor whitespace, and contains no NUL.
		/// </summary>
		private static bool IsValidKey(string keyword)
		{
			bool valid = keyword != null && 0 < keyword.Length && ';' != keyword[0] && !char.IsWhiteSpace(keyword[0]) && -1 == keyword.IndexOf('\0');
			return valid;
		}
	}
	#pragma warning restore 0168, 1591
}
