/*
 * Builds a connection string one key=value pair at a time in a SchemaXmlBuilder buffer, quoting
 * values in the forms ConnectionStringParser accepts.
 */
namespace OAuthClient
{
	using System;
	using System.Text.RegularExpressions;
	
	#pragma warning disable 0168, 1591
	partial class ConnectionStringBuilder
	{
		private SchemaXmlBuilder builder = new SchemaXmlBuilder();
		private static Regex PlainValuePattern = new Regex("^[^\"'=;\\s\\p{Cc}]*$", RegexOptions.Compiled);
		public void AppendPair(string a, string b)
		{
			ConnectionStringBuilder.AppendKeyValue(this.builder, a, b);
		}

		public string ToConnectionString()
		{
			string text = this.builder.ToString();
			return text;
		}

		private static void AppendKeyValue(SchemaXmlBuilder builder, string keyword, string value)
		{
			if(keyword == null)
			{
				return;
			}

			if(builder.Length() > 0 && builder.F(builder.Length() - 1) != ';')
			{
				builder.Append(";");
			}

			// The parser reads '==' in a key as one '=', so doubling keeps it apart from the
			// separator.
			builder.Append(keyword.Replace("=", "=="));
			builder.Append("=");
			if(value != null)
			{
				// Plain values go in as is, an empty one as ''. A value with " but no ' is wrapped
				// in single quotes. Anything else is double-quoted with " doubled, so it's becomes
				// "it's". A null value leaves key= bare.
				if(ConnectionStringBuilder.PlainValuePattern.IsMatch(value))
				{
					builder.Append(value.Equals("") ? "''" : value);
				}
				else if(value.IndexOf('"') > -1 && value.IndexOf('\'') == -1)
				{
					builder.Append('\'');
					builder.Append(value);
					builder.Append('\'');
				}
				else
				{
					builder.Append('"');
					builder.Append(value.Replace("\"", "\"\""));
					builder.Append('"');
				}

			}

		}
	}
	#pragma warning restore 0168, 1591
}
