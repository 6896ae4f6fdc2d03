/*
 * Implements a template loop that runs its child elements once per value, drawn from a numeric or
 * single-character range, a delimited list, or the attributes of an item. The constructor parses
 * and validates the element's attributes into FormatTemplates. Run prepares the context and calls
 * ProcessEnum, which picks the source and calls EnumerateItem for each value. A shared enum item
 * carries the current iteration in _value, _index, _attr, _count and _separator. EnumerateItem
 * runs the first handler before the first value and then the children; ProcessEnum cleans up in
 * finally and runs the last handler if any value was visited. Emit writes either generated source
 * through a SourceWriter or just the tag name.
 */
using System;
using System.Text;

namespace OAuthClient
{
	/// <summary>
	/// Implements the rsb:enum keyword where an item can be enumerated using
	/// a specific pattern or group of an item parameter. i.e. a list , a separated string
	/// or a range of integers or letters
	/// </summary>
	/// <example>
	/// <rsb:enum list="IAM,FIN,SCM,HCM"><rsb:value-of item="varname" param1="{@_value}"/></rsb:enum>
	/// </example>
	/// <example>
	/// <rsb:enum range="0..10">first <rsb:value-of item="varname" param1="{@_value}"/></rsb:enum>
	/// the variables _value and _index are available in the enumeration loop
	/// </example>
	internal sealed class EnumKeyword : ElementHandler, IRenderable
	{
		/// <summary>
		/// Comes from either the attr or the prefix attribute; it may carry an item name before a
		/// dot, as in "row.name*".
		/// </summary>
		private FormatTemplate attrPattern = null;

		private FormatTemplate itemName = null;

		private FormatTemplate nsTemplate = null;

		private Element element = null;

		private FormatTemplate listSeparator = null;

		private FormatTemplate recurse = null;

		private FormatTemplate list = null;

		private FormatTemplate range = null;

		private FormatTemplate separator = null;

		/// <summary>
		/// True only when the expand attribute equals "true", ignoring case. It makes a
		/// multi-valued attribute yield one iteration per value instead of one joined value.
		/// </summary>
		private bool expand = false;

		private FirstHandler firstHandler = null;

		private LastHandler lastHandler = null;

		/// <summary>
		/// Created on the first ProcessEnum call and reused on later runs; holds the loop variables
		/// the children read.
		/// </summary>
		private DataRowBuffer enumItem = null;

		/// <summary>
		/// Reset at the start of each ProcessEnum. It becomes true on the first visited value, so
		/// the first handler runs once, the first _separator is empty, and the last handler runs
		/// only when something was visited.
		/// </summary>
		private bool started = false;

		/// <summary>
		/// When non-null, these callbacks are preferred over the element's children and over the
		/// first and last handlers.
		/// </summary>
		private Callback childrenCallback = null;

		private Callback firstCallback = null;

		private Callback lastCallback = null;

		public EnumKeyword(Element owner)
		{
			element = owner;
			var attributes = element.blj.F();
			while (attributes.cR())
			{
				var attribute = (ElementAttribute) attributes.cV();
				string name = attribute.r();
				string value = attribute.B();
				if (StringHelper2.EqualsIgnoreCase(name, "item"))
				{
					itemName = new FormatTemplate(value, element);
				}
				else if (StringHelper2.EqualsIgnoreCase(name, "attr") || StringHelper2.EqualsIgnoreCase(name, "prefix"))
				{
					attrPattern = new FormatTemplate(value, element);
				}
				else if (StringHelper2.EqualsIgnoreCase(name, "ns"))
				{
					nsTemplate = new FormatTemplate(value, element);
				}
				else if (name.StartsWith("sep"))
				{
					separator = new FormatTemplate(value, element);
				}
				else if (name.StartsWith("listseparator"))
				{
					listSeparator = new FormatTemplate(value, element);
				}
				else if (StringHelper2.EqualsIgnoreCase(name, "range"))
				{
					range = new FormatTemplate(value, element);
				}
				else if (StringHelper2.EqualsIgnoreCase(name, "list"))
				{
					list = new FormatTemplate(value, element);
				}
				else if (StringHelper2.EqualsIgnoreCase(name, "recurse"))
				{
					recurse = new FormatTemplate(value, element);
				}
				else if (StringHelper2.EqualsIgnoreCase(name, "expand"))
				{
					expand = StringHelper2.EqualsIgnoreCase(value, "true");
				}
				else
				{
					throw new TemplateException("rsb:enum", new StringBuilder().Append("Unknown attribute ").Append(name).Append(".").ToString(), element);
				}
			}
			// Validation runs after all attributes are read, so attribute order does not affect
			// which combinations are rejected.
			if (nsTemplate != null && attrPattern != null)
			{
				throw new TemplateException("rsb:enum", "An item can be enumerated based on a prefix OR a namespace, not both.", element);
			}
			// A list cannot be combined with item, attr/prefix, ns or range; separator and
			// listseparator remain allowed.
			if (list != null && (itemName != null || attrPattern != null || nsTemplate != null || range != null))
			{
				throw new TemplateException("rsb:enum", "Only list and separator may be specified when enumerating through a list.", element);
			}
			if (range != null && (itemName != null || attrPattern != null || nsTemplate != null))
			{
				throw new TemplateException("rsb:enum", "Item, prefix or separator should not be specified while enumerating through a range", element);
			}
		}

		private static void EnumerateItem(EnumKeyword keyword, ExecutionEventArgs context)
		{
			// A SkipItemException from the children ends only this iteration; the calling loop
			// goes on to the next value.
			try
			{
				// The separator defaults to a comma; listseparator, when present, wins because it
				// is evaluated second.
				string text = ",";
				if (keyword.separator != null)
				{
					text = keyword.separator.Evaluate(context);
				}
				if (keyword.listSeparator != null)
				{
					text = keyword.listSeparator.Evaluate(context);
				}
				// Before the first value, runs the first handler and blanks the separator, so
				// children see "" on the first iteration and the delimiter afterwards; prefixing
				// _separator therefore renders a,b,c.
				if (!keyword.started)
				{
					keyword.BeginItem(context);
					text = "";
				}
				keyword.started = true;
				keyword.enumItem.SetAttribute("_separator", text);
				keyword.ExecuteChildren(context);
			}
			catch (SkipItemException)
			{
			}
		}

		private static void EnumerateList(EnumKeyword keyword, ExecutionEventArgs context)
		{
			string text = keyword.list.Evaluate(context);
			// The default delimiter is a newline. Split takes a char array, so each character of
			// separator splits on its own; for example, ", " splits on both comma and space.
			string delimiter = "\n";
			if (keyword.separator != null)
			{
				delimiter = keyword.separator.Evaluate(context);
			}
			string[] array = text.Split(delimiter.ToCharArray());
			// _count is the raw piece count, including blank pieces skipped below; for example,
			// "a,,b" gives _count 3, with _index 1 and 3 for a and b.
			keyword.enumItem.SetAttribute("_count", new StringBuilder().Append("").Append(array.Length).ToString());
			for (int i = 0; i < array.Length; i++)
			{
				string value = array[i].Trim();
				if (!value.Equals(""))
				{
					keyword.enumItem.SetAttribute("_index", new StringBuilder().Append("").Append(i + 1).ToString());
					keyword.enumItem.SetAttribute("_value", value);
					EnumKeyword.EnumerateItem(keyword, context);
				}
			}
		}

		private static void EnumerateRange(EnumKeyword keyword, ExecutionEventArgs context)
		{
			string text = keyword.range.Evaluate(context);
			int num = -1;
			string from = null;
			string to = null;
			// "from..to" is split at the first ".."; without "..", the whole text is the end, and
			// the start defaults to "1" or "a" depending on whether TextUtil.Fh accepts it.
			if ((num = text.IndexOf("..")) != -1)
			{
				from = StringHelper2.Substring(text, 0, num);
				to = StringHelper2.Substring(text, num + 2);
			}
			else
			{
				to = text;
				if (TextUtil.Fh(to))
				{
					from = "1";
				}
				else
				{
					from = "a";
				}
			}
			if (TextUtil.Fh(to))
			{
				int step = 1;
				int start = 0;
				int end = TextUtil.Fx(to);
				// In the numeric branch the start must also pass Fh, otherwise the range is
				// rejected.
				if (TextUtil.Fh(from))
				{
					start = TextUtil.Fx(from);
				}
				else
				{
					throw new TemplateException("rsb:enum", "Invalid range, e.g of valid ranges are 1..20, a..z, A..z, z..a etc :", keyword.element);
				}
				// Descending ranges step by -1, and the loop stops once it passes end, so both
				// bounds are included; for example, start 3 and end 1 yield 3, 2, 1 with _index 1,
				// 2, 3.
				if (end < start)
				{
					step = -1;
				}
				for (int i = start; i != end + step; i += step)
				{
					keyword.enumItem.SetAttribute("_value", new StringBuilder().Append("").Append(i).ToString());
					keyword.enumItem.SetAttribute("_index", new StringBuilder().Append("").Append(Math.Abs(i - start) + 1).ToString());
					EnumKeyword.EnumerateItem(keyword, context);
				}
			}
			else
			{
				// Otherwise both bounds must be single characters, and their code points are
				// walked inclusively; for example, a..c gives a, b, c, and A..z also passes
				// through the punctuation between Z and a.
				if (to.Length == 1 && from.Length == 1)
				{
					char first = from[0];
					char last = to[0];
					int step = 1;
					if (last < first)
					{
						step = -1;
					}
					for (int i = (int)first; i != last + step; i += step)
					{
						keyword.enumItem.SetAttribute("_value", new StringBuilder().Append("").Append((char)i).ToString());
						keyword.enumItem.SetAttribute("_index", new StringBuilder().Append("").Append(Math.Abs(i - (int)first) + 1).ToString());
						EnumKeyword.EnumerateItem(keyword, context);
					}
				}
				else
				{
					throw new TemplateException("rsb:enum", "Invalid range, e.g of valid ranges are 1..20, a..z, A..z, z..a etc :", keyword.element);
				}
			}
		}

		public void Run(ExecutionEventArgs context)
		{
			context.j();
			context.Kd(this.element.T);
			EnumKeyword.ProcessEnum(this, context);
		}

		public static void ProcessEnum(EnumKeyword keyword, ExecutionEventArgs context)
		{
			keyword.started = false;
			// "*" is the pattern used when no attr or prefix is given.
			string attr = "*";
			string ns = null;
			string enumName = null;
			DataRowBuffer item = null;
			// The enum item is created once under the name from context.id("_enum") and kept for
			// later runs.
			if (keyword.enumItem == null)
			{
				enumName = context.id("_enum");
				keyword.enumItem = context.o(enumName);
			}
			if (keyword.attrPattern != null)
			{
				attr = keyword.attrPattern.Evaluate(context);
				// A dot splits the item from the pattern, and the pattern is lowercased; for
				// example, "Row.Name*" gives item "Row" and pattern "name*". A trailing dot or an
				// item given both ways throws.
				int dot = attr.IndexOf('.');
				if (keyword.itemName != null && dot != -1)
				{
					throw new TemplateException("rsb:enum", new StringBuilder().Append("You can either specify an item name using the item parameter or as part of the attr parameter but not both. Item parameter specified is ").Append(keyword.itemName.Evaluate(context)).Append(" and attr parameter specified is ").Append(attr).Append(".").ToString(), keyword.element);
				}
				if (dot != -1)
				{
					if (dot == attr.Length - 1)
					{
						throw new TemplateException("rsb:enum", "The attr parameter should not end in '.'", keyword.element);
					}
					item = context.iB(StringHelper2.Substring(attr, 0, dot));
					attr = StringHelper2.Substring(attr, dot + 1).ToLower();
				}
			}
			if (keyword.itemName != null)
			{
				string name = keyword.itemName.Evaluate(context);
				// "_" selects context.s() instead of a lookup by name; a name that finds no item
				// throws.
				if (!name.Equals("_"))
				{
					item = context.iB(name);
				}
				else
				{
					item = context.s();
				}
				if (item == null)
				{
					throw new TemplateException("rsb:enum", new StringBuilder().Append("The item ").Append(keyword.itemName.Evaluate(context)).Append(" does not exist.").ToString(), keyword.element);
				}
			}
			else if (item == null)
			{
				item = context.s();
			}
			if (keyword.nsTemplate != null)
			{
				ns = keyword.nsTemplate.Evaluate(context);
			}
			// nZ is called here before nq(item) and again in finally, so each run starts and ends
			// with the same call on the shared enum item.
			keyword.enumItem.nZ();
			keyword.enumItem.nq(item);
			// An EndEnumerationException from a child stops the whole loop quietly; the finally
			// block still runs ResetAttribute(null), nZ, yI and Q.
			try
			{
				StringList names = null;
				bool recursive = true;
				context.io(keyword.enumItem);
				context.KG(keyword.enumItem);
				// The constructor forbids range together with list, so at most one of these two
				// branches applies; otherwise the item's attributes are enumerated.
				if (keyword.range != null)
				{
					EnumKeyword.EnumerateRange(keyword, context);
				}
				else if (keyword.list != null)
				{
					EnumKeyword.EnumerateList(keyword, context);
				}
				else
				{
					// recurse turns recursion off only when it evaluates to "false", ignoring
					// case. The flag reaches only FindAttributeNames; GetAttributeValues is always
					// called with true.
					if (keyword.recurse != null && keyword.recurse.Evaluate(context).ToLower().Equals("false"))
					{
						recursive = false;
					}
					// A pattern ending in '#' or not ending in '*' names a single attribute whose
					// values are visited one per iteration; for example, "phone#" with values x
					// and y gives _attr phone#1 and phone#2.
					if (attr.EndsWith("#") || !attr.EndsWith("*"))
					{
						if (attr.EndsWith("#"))
						{
							attr = StringHelper2.Substring(attr, 0, attr.Length - 1);
						}
						// When TextUtil.xm returns null, or no values come back, the loop yields
						// no iterations and raises no error.
						AttrMapping mapping = TextUtil.xm(attr, item.M());
						if (mapping != null)
						{
							StringList values = item.GetAttributeValues(mapping.Q, true);
							if (values != null)
							{
								for (int j = 0; j < values.Count; j++)
								{
									keyword.enumItem.SetAttribute("_attr", new StringBuilder().Append(attr).Append("#").Append(j + 1).ToString());
									keyword.enumItem.SetAttribute("_value", (string)values[j]);
									keyword.enumItem.SetAttribute("_index", new StringBuilder().Append("").Append(j + 1).ToString());
									EnumKeyword.EnumerateItem(keyword, context);
								}
							}
						}
					}
					else
					{
						// With ns, the pattern is '@' followed by the namespace; otherwise attr is
						// used as it is.
						if (ns != null)
						{
							names = item.FindAttributeNames('@' + ns, recursive);
						}
						else
						{
							names = item.FindAttributeNames(attr, recursive);
						}
						// Sorting the names fixes the iteration order regardless of the order
						// FindAttributeNames returns.
						names.Sort();
						string delimiter = "\n";
						if (keyword.separator != null)
						{
							delimiter = keyword.separator.Evaluate(context);
						}
						int index = 0;
						for (int j = 0; j < names.Count; j++)
						{
							string attrName = (string)names[j];
							string joined = "";
							// Names starting with '_' are skipped and do not advance index, so
							// _index counts visible attributes only; for example, names _a, b, c
							// give b index 1 and c index 2.
							if (!attrName.StartsWith("_"))
							{
								index++;
								AttrMapping mapping = TextUtil.xm(attrName, item.M());
								if (mapping != null)
								{
									StringList values = item.GetAttributeValues(mapping.Q, true);
									if (values != null)
									{
										// With expand, each value of a multi-valued attribute gets
										// its own iteration, all sharing one _index and a _count
										// equal to the value total. Otherwise the values are
										// joined with the delimiter; for example, x and y with the
										// default delimiter give "x\ny".
										if (keyword.expand && values.Count > 1)
										{
											for (int k = 0; k < values.Count; k++)
											{
												keyword.enumItem.SetAttributeOrThrow("_count", new StringBuilder().Append("").Append(values.Count).ToString());
												keyword.enumItem.SetAttribute("_attr", new StringBuilder().Append(attrName).Append("#").Append(k + 1).ToString());
												keyword.enumItem.SetAttribute("_value", (string)values[k]);
												keyword.enumItem.SetAttribute("_index", new StringBuilder().Append("").Append(index).ToString());
												EnumKeyword.EnumerateItem(keyword, context);
											}
										}
										else
										{
											for (int k = 0; k < values.Count; k++)
											{
												if (k != 0)
												{
													joined += delimiter;
												}
												joined += (string)values[k];
											}
											keyword.enumItem.SetAttributeOrThrow("_count", new StringBuilder().Append("").Append(values.Count).ToString());
											keyword.enumItem.SetAttributeOrThrow("_attr", attrName);
											keyword.enumItem.SetAttributeOrThrow("_value", joined);
											keyword.enumItem.SetAttributeOrThrow("_index", new StringBuilder().Append("").Append(index).ToString());
											EnumKeyword.EnumerateItem(keyword, context);
										}
									}
								}
							}
						}
					}
				}
			}
			catch (EndEnumerationException)
			{
			}
			finally
			{
				keyword.enumItem.ResetAttribute(null);
				keyword.enumItem.nZ();
				context.yI();
				context.Q();
			}
			if (keyword.started)
			{
				keyword.EndItem(context);
			}
		}

		protected internal void ExecuteChildren(ExecutionEventArgs context)
		{
			// Runs each child's handler (child.q) in document order and skips children without
			// one; a non-null childrenCallback replaces this entirely.
			if (this.childrenCallback != null)
			{
				this.childrenCallback(context);
			}
			else if (this.element != null)
			{
				StringList children = this.element.d();
				var iterator = children.F();
				while (iterator.cR())
				{
					Element child = (Element) iterator.cV();
					ElementHandler handler = (ElementHandler) child.q;
					if (handler != null)
					{
						handler.Run(context);
					}
				}
			}
		}

		protected internal void BeginItem(ExecutionEventArgs context)
		{
			if (this.firstCallback != null)
			{
				this.firstCallback(context);
			}
			else if (this.firstHandler != null)
			{
				this.firstHandler.Run(context);
			}
		}

		protected internal void EndItem(ExecutionEventArgs context)
		{
			if (this.lastCallback != null)
			{
				this.lastCallback(context);
			}
			else if (this.lastHandler != null)
			{
				this.lastHandler.Run(context);
			}
		}

		public void SetHandler(Element child)
		{
			// Only first and last children are taken here; each is passed to element.d and stored
			// as the begin or end handler, and other children are ignored.
			if (child.q is FirstHandler)
			{
				this.element.d(child);
				this.firstHandler = (FirstHandler)child.q;
			}
			else if (child.q is LastHandler)
			{
				this.element.d(child);
				this.lastHandler = (LastHandler)child.q;
			}
		}

		public void Emit(Emitter emitter)
		{
			// A SourceWriter receives generated code; any other emitter receives only the tag
			// name.
			if (emitter is SourceWriter)
			{
				this.EmitSource((SourceWriter)emitter);
			}
			else
			{
				emitter.a("rsb:enum");
			}
		}

		private void EmitSource(SourceWriter writer)
		{
			if (this.element != null)
			{
				writer.y(this.element).y();
			}
			writer.v("RSBEnumKeyWord.Exec(");
			// The nine parsed settings are written as the call's arguments, in this fixed order.
			writer.B("RSBEnumKeyWord", new object[]{this.itemName, this.attrPattern, this.nsTemplate, this.separator, this.listSeparator, this.range, this.list, this.recurse, this.expand});
			StringList children = this.element.d();
			// Writes one block with execFirst, execChildren and execLast, using a null placeholder
			// for each missing part; with none of the three, a single three-null placeholder is
			// written instead.
			if (this.firstHandler != null || children.Count > 0 || this.lastHandler != null)
			{
				writer.H(1).v("/*@*/) {/*@*/").y().Q();
				if (this.firstHandler != null)
				{
					writer.v("/*@*/protected void execFirst/*@*//*#, delegate#*/(RSBIntContext ").v(writer.k()).v(") throws RSBException {").y().Q();
					this.firstHandler.Emit(writer);
					writer.d().v("}").y();
					writer.j();
				}
				else
				{
					writer.v("/*#, null#*/");
				}
				if (children.Count > 0)
				{
					writer.v("/*@*/protected void execChildren/*@*//*#, delegate#*/(RSBIntContext ").v(writer.k()).v(") throws RSBException {").y().Q();
					var iterator = children.F();
					while (iterator.cR())
					{
						Element child = (Element) iterator.cV();
						ElementHandler handler = (ElementHandler) child.q;
						if (handler != null)
						{
							handler.Emit(writer);
						}
					}
					writer.d().v("}").y();
					writer.j();
				}
				else
				{
					writer.v("/*#, null#*/");
				}
				if (this.lastHandler != null)
				{
					writer.v("/*@*/protected void execLast/*@*//*#, delegate#*/(RSBIntContext ").v(writer.k()).v(") throws RSBException {").y().Q();
					this.lastHandler.Emit(writer);
					writer.d().v("}").y();
					writer.j();
				}
				else
				{
					writer.v("/*#, null#*/");
				}
				writer.d().v("/*@*/}/*@*//*#)#*/");
			}
			else
			{
				writer.H(1).v("/*#, null, null, null#*/)");
			}
			writer.v(", ");
			writer.T().v(")").U();
		}
	}
}
