using System;
using System.Text;

namespace OAuthClient
{
	/// <summary>
	/// Parses a format string that may hold formatters in square brackets
	/// and evaluates it against an execution context.
	/// </summary>
	internal sealed class FormatTemplate
	{
		/// <summary>
		/// Set by the first unescaped '[' in literal text; when false, the whole template is the
		/// constant constantValue.
		/// </summary>
		private bool hasFormatters = false;

		/// <summary>
		/// An ordered mix of literal strings and FormatCall objects, walked in order by Evaluate.
		/// </summary>
		private StringList parts = null;

		//Internal debug string.
		private string sourceText = "";

		/// <summary>
		/// The formatter being built; it is replaced with a fresh FormatCall after each ']' that
		/// closes one.
		/// </summary>
		private FormatCall currentCall = null;

		private Element element;

		/// <summary>
		/// The name captured before '(' for the step built at ')'; "FUNC" when the parentheses
		/// follow the value directly.
		/// </summary>
		private string formatterName = "";

		/// <summary>
		/// Parameter templates for the next step; a new list is started after each step is built.
		/// </summary>
		private StringList parameters = new StringList();

		private string constantValue = "";

		// Number of brackets that are ignored
		private int nestedBrackets = 0;

		/// <summary>
		/// The state to return to after an escape: 1 in literal text, 6 or 9 inside a quoted
		/// parameter.
		/// </summary>
		private int escapeState = 1;

		private int state = 1;
		//1 = BASIC_STR, 
		//2 = ESCAPE_STR, 
		//3 = START_FORMATTER, 
		//4 = IN_FORMAT_PARAM, 
		//5 = FORMAT_STR_PARAM, 
		//6 = QUOTE, 
		//7 = IN_FORMATTER, 
		//8 = IN_FORMATTER_VALUE
		//9 = QUOTES
		//10 = ESCAPE_PARAM_STR

		private SchemaXmlBuilder buffer = null;

		public FormatTemplate(string text, Element owner) : this(text, owner, false)
		{
		}

		/// <summary>
		/// With openEnded, Finish is skipped, so the state, buffer and current call stay as Parse
		/// left them.
		/// </summary>
		public FormatTemplate(string text, Element owner, bool openEnded) : base()
		{
			parts = new StringList();
			hasFormatters = false;
			this.element = owner;
			constantValue = "";
			this.buffer = new SchemaXmlBuilder(text.Length + 32);
			this.Parse(text);
			//Then stick it all together into one string
			if (!openEnded)
			{
				this.Finish();
			}
		}

		public void Parse(string block)
		{
			// The block is appended before the empty check, so ToString reflects every block
			// passed in.
			this.sourceText += block;
			if (block.Length == 0)
			{
				return;
			}
			string text;
			for (int index = 0; index < block.Length; index++)
			{
				char ch = block[index];
				switch (ch)
				{
				case '|':
					// In the value, an unnested '|' ends it and moves to the step list. Inside the
					// step list, '|' closes a step and an empty name is ignored; for example, "[x
					// | | upper]" builds one step.
					if (this.state == 3 || this.state == 8)
					{
						if (this.nestedBrackets == 0)
						{
							//Found an unescaped '|'. It ends the specification of the item value.
							if (this.buffer.Length() == 0)
							{
								throw new TemplateException("rsb:format", "Invalid formatter, attribute name must be specified.", this.element);
							}
							text = this.buffer.ToString().Trim();
							this.currentCall.Source = new FormatTemplate(text, this.element, false);
							this.buffer.SetLength(0);
							this.state = 7;
							continue;
						}
					}
					else if (this.state == 7)
					{
						//seperator in formats
						text = this.buffer.ToString().Trim();
						if (text.Length > 0)
						{
							this.currentCall.Steps.o(new FormatterStep(text, this.parameters, block, this.element));
						}
						this.parameters = new StringList();
						this.buffer.SetLength(0);
						this.state = 7;
						continue;
					}
					break;

				//Escape for newline
				case 'n':
					// Only literal text (state 2) translates \n, \r and \t; inside quoted
					// parameters (state 10) they stay as a backslash plus the letter.
					if (this.state == 2)
					{
						this.buffer.Append('\n');
						this.state = this.escapeState;
						continue;
					}
					break;

				//Escape for carriage return
				case 'r':
					if (this.state == 2)
					{
						this.buffer.Append('\r');
						this.state = this.escapeState;
						continue;
					}
					break;

				//Escape for tab
				case 't':
					if (this.state == 2)
					{
						//Replace \t with tab char
						this.buffer.Append('\t');
						this.state = this.escapeState;
						continue;
					}
					break;

				//Beginning of a subformatter.
				case '[':
					// '[' in literal text flushes any pending literal into parts and starts a new
					// FormatCall in state 8.
					if (this.state == 1)
					{
						this.hasFormatters = true;
						if (this.buffer.Length() > 0)
						{
							//In case it is something like this that doesn't need ${this}
							//foo[bar]
							parts.o(this.buffer.ToString());
						}
						this.currentCall = new FormatCall();
						this.buffer.SetLength(0);
						this.state = 8;
						continue;
					}
					// An escaped '[' stays literal; for example, "\[x]" has no formatters and
					// evaluates to "[x]".
					if (this.state == 2 && this.escapeState == 1)
					{
						//If the start formatter is escaped, then we just use it as
						//literal string data.
						this.buffer.Append('[');
						this.state = this.escapeState;
						continue;
					}
					if (this.state == 3 || this.state == 8)
					{
						this.buffer.Append('[');
						this.nestedBrackets = this.nestedBrackets + 1;
						continue;
					}
					if (this.state == 7)
					{
						throw new TemplateException("rsb:format", new StringBuilder().Append("Malformed formatter, formatter name must be specified. Evaluating ").Append(this.sourceText).ToString(), this.element);
					}
					break;

				//Ending of the formatter
				case ']':
					// ']' after the steps stores the last step, if any, and appends the finished
					// call to parts.
					if (this.state == 7)
					{
						text = this.buffer.ToString().Trim();
						if (text.Length > 0)
						{
							this.currentCall.Steps.o(new FormatterStep(text, this.parameters, block, this.element));
						}
						this.parts.o(this.currentCall);
						this.currentCall = new FormatCall();
						this.parameters = new StringList();
						this.buffer.SetLength(0);
						this.state = 1;
						continue;
					}
					// A formatter with no '|' still gets one step from the two-argument
					// FormatterStep, because Render takes the value from the first step.
					if (this.state == 3 || this.state == 8)
					{
						if (this.nestedBrackets == 0)
						{
							if (this.buffer.Length() == 0)
							{
								throw new TemplateException("rsb:format", "Invalid formatter, attribute name must be specified.", this.element);
							}
							this.currentCall.Source = new FormatTemplate(this.buffer.ToString().Trim(), this.element, false);
							//We know anything we find at this point is a constant value that
							//can be converted to a string, but without the formatter
							this.currentCall.Steps.o(new FormatterStep(this.element, block));
							this.parts.o(this.currentCall);
							this.currentCall = new FormatCall();
							this.buffer.SetLength(0);
							this.state = 1;
						}
						else
						{
							this.nestedBrackets = this.nestedBrackets - 1;
							this.buffer.Append(']');
						}
						continue;
					}
					if (this.state == 2 && this.escapeState == 1)
					{
						this.buffer.Append(']');
						this.state = this.escapeState;
						continue;
					}
					break;

				//Got escape
				case '\\':
					// In literal text a backslash starts an escape, and a doubled backslash yields
					// one; inside quotes it enters state 10.
					if (this.state == 1)
					{
						this.escapeState = this.state;
						this.state = 2;
						continue;
					}
					if (this.state == 6 || this.state == 9)
					{
						this.escapeState = this.state;
						this.state = 10;
						continue;
					}
					if (this.state == 2)
					{
						this.state = this.escapeState;
						this.buffer.Append('\\');
						continue;
					}
					break;

				//Start of the parameters of a formatter or function
				case '(':
					// After a step name, '(' starts that step's parameters. Directly after a
					// value, it makes the call a function (Kind 1) with the preceding text as its
					// source.
					if (this.state == 7)
					{
						this.formatterName = this.buffer.ToString().Trim();
						this.buffer.SetLength(0);
						this.state = 5;
						continue;
					}
					if ((this.state == 3 || this.state == 8) && this.nestedBrackets == 0)
					{
						if (this.buffer.Length() == 0)
						{
							throw new TemplateException("rsb:format", "Invalid formatter, class and function name must be specified.", this.element);
						}
						text = this.buffer.ToString().Trim();
						this.currentCall.Kind = 1;
						this.currentCall.Source = new FormatTemplate(text, this.element, false);
						this.buffer.SetLength(0);
						this.formatterName = "FUNC";
						this.state = 5;
						continue;
					}
					break;

				//Only ok inside of a formatter value
				case '.':
					// The first unnested '.' ends the item name; for example, "[a.b.c]" has item
					// "a" and value "b.c", because state 3 treats later dots as text.
					if (this.state == 8 && this.nestedBrackets == 0)
					{
						if (this.buffer.Length() == 0)
						{
							throw new TemplateException("rsb:format", "Invalid formatter, the item name is empty.", this.element);
						}
						if (this.currentCall.ItemName != null)
						{
							throw new TemplateException("rsb:format", "Invalid formatter", this.element);
						}
						this.currentCall.ItemName = new FormatTemplate(this.buffer.ToString().Trim(), this.element, false);
						this.buffer.SetLength(0);
						this.state = 3;
						continue;
					}
					break;

				//Argument separator
				case ',':
					// Unquoted parameters end at a comma, trimmed; after a closing quote (state
					// 4), only whitespace may come before it.
					if (this.state == 5)
					{
						this.parameters.o(new FormatTemplate(this.buffer.ToString().Trim(), this.element, false));
						this.buffer.SetLength(0);
						this.state = 5;
						continue;
					}
					if (this.state == 4)
					{
						text = this.buffer.ToString().Trim();
						if (text.Length > 0)
						{
							throw new TemplateException("rsb:format", new StringBuilder().Append("Parameter to an evaluator if quoted, should not have any other characters following it. Evaluating ").Append(this.sourceText).ToString(), this.element);
						}
						this.buffer.SetLength(0);
						this.state = 5;
						continue;
					}
					break;

				//Closing the parameters
				case ')':
					if (this.state == 5)
					{
						// An empty trailing unquoted parameter is dropped, so "f()" has no
						// parameters and "f(a,)" has one.
						text = this.buffer.ToString().Trim();
						if (text.Trim().Length > 0)
						{
							this.parameters.o(new FormatTemplate(text, this.element, false));
						}
						this.currentCall.Steps.o(new FormatterStep(this.formatterName, this.parameters, block, this.element));
						this.formatterName = "";
						this.parameters = new StringList();
						this.buffer.SetLength(0);
						this.state = 7;
						continue;
					}
					if (this.state == 4)
					{
						this.currentCall.Steps.o(new FormatterStep(this.formatterName, this.parameters, block, this.element));
						this.formatterName = "";
						this.parameters = new StringList();
						if (this.buffer.ToString().Trim().Length > 0)
						{
							throw new TemplateException("rsb:format", new StringBuilder().Append("Parameter to an evaluator if quoted, should not have any other characters following it. Evaluating ").Append(this.sourceText).ToString(), this.element);
						}
						this.buffer.SetLength(0);
						this.state = 7;
						continue;
					}
					break;

				case '\'':
					// An opening quote discards whitespace read before it, and the closing quote
					// stores the text untrimmed, so ' a ' keeps its spaces; a single quote inside
					// double quotes is literal.
					if (this.state == 5)
					{
						this.buffer.SetLength(0);
						this.state = 6;
						continue;
					}
					if (this.state == 10)
					{
						this.buffer.Append('\'');
						this.state = this.escapeState;
						continue;
					}
					//Got an ending quote
					if (this.state == 6)
					{
						this.parameters.o(new FormatTemplate(this.buffer.ToString(), this.element, false));
						this.buffer.SetLength(0);
						this.state = 4;
						continue;
					}
					break;

				case '"':
					if (this.state == 5)
					{
						this.buffer.SetLength(0);
						this.state = 9;
						continue;
					}
					if (this.state == 10)
					{
						this.buffer.Append('"');
						this.state = this.escapeState;
						continue;
					}
					//Got an ending double quote
					if (this.state == 9)
					{
						this.parameters.o(new FormatTemplate(this.buffer.ToString(), this.element, false));
						this.buffer.SetLength(0);
						this.state = 4;
						continue;
					}
					break;
				}

				//Any other character is literal data
				if (this.state == 2 || this.state == 10)
				{
					// A backslash before any other character keeps both characters; for example,
					// \x stays \x.
					this.buffer.Append(new StringBuilder().Append("\\").Append(ch).ToString());
					this.state = this.escapeState;
				}
				else
				{
					this.buffer.Append(ch);
				}
			}
		}

		public string Evaluate(ExecutionEventArgs context)
		{
			string result = "";
			// Formatters need a context, while constant text can be evaluated with null.
			if (context == null && this.hasFormatters)
			{
				throw new TemplateException("rsb:format", "Strings with formatters can only be evaluated at runtime.", this.element);
			}
			//Figure out if we actually have to eval the tree or if it 
			//is just a constant (so we don't have to do work twice)
			if (!this.hasFormatters)
			{
				return constantValue;
			}
			for (int i = 0; i < parts.Count; i++)
			{
				object part = parts[i];
				if (part is string)
				{
					result += part;
				}
				else
				{
					string value = ((FormatCall)part).Render(context, this.element);
					//If this element is the only element, 
					// then return it "unchanged".  Otherwise
					// it's skipped if it's null and we just continue
					if (parts.Count == 1)
					{
						// For example, the template "[x]" can evaluate to null, while "a[x]b" with
						// x rendering null gives "ab".
						result = value;
					}
					else if (value != null)
					{
						result += value;
					}
				}
			}
			return result;
		}

		private void Finish()
		{
			// Any final state other than 1 means an unclosed formatter, quote or escape; for
			// example, "[x" or a trailing backslash throws.
			if (this.state != 1)
			{
				throw new TemplateException("rsb:format", new StringBuilder().Append("Malformed formatter. Evaluating ").Append(this.sourceText).ToString(), this.element);
			}
			if (!this.hasFormatters)
			{
				// Trailing literal text becomes both the constant and the last part, so either
				// path of Evaluate sees it.
				constantValue = this.buffer.ToString();
			}
			if (this.buffer.Length() > 0)
			{
				parts.o(this.buffer.ToString());
			}
			this.buffer = null;
		}

		public bool HasFormatters()
		{
			bool result = this.hasFormatters;
			return result;
		}

		public override string ToString()
		{
			string result = this.sourceText;
			return result;
		}
	}
}
