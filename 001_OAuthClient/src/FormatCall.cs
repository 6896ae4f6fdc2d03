/*
 * Renders one bracketed formatter by passing a value through its step chain. The first step
 * produces the value from the context, and each later step transforms the previous result through
 * d. Kind 0 resolves an item and hands it to E; Kind 1 passes the item name and the source text to
 * T. An empty step list yields "".
 */
using System;

namespace OAuthClient
{
	/// <summary>
	/// One bracketed formatter: the item and value it reads and the chain
	/// of formatter steps applied to that value.
	/// </summary>
	internal sealed class FormatCall
	{
		internal FormatTemplate Source = null;

		internal int Kind = 0;
		//0 = evaluator, 1 = function

		internal FormatTemplate ItemName = null;

		internal StringList Steps = new StringList();

		public string Render(ExecutionEventArgs context, Element owner)
		{
			string str = "";
			for (int i = 0; i < Steps.Count; i++)
			{
				FormatterStep step = (FormatterStep)Steps[i];
				if (i == 0)
				{
					string str2 = Source == null ? null : Source.Evaluate(context);
					if (Kind == 0)
					{
						DataRowBuffer item = null;
						int depth = 2;
						bool is_synthetic_item = false;

						//No item name
						if (ItemName == null)
						{
							is_synthetic_item = true;
							item = context.s();
							if ((str2 != null) && (str2.Length > 0) && (str2[0] == '@'))
							{
								depth = 4;
								item = context.o("_feeds");
							}
						}
						else
						{
							string name = ItemName.Evaluate(context);
							// Item names starting with '_' mark the item as synthetic; a name that
							// resolves to no item throws.
							if (name.StartsWith("_"))
							{
								is_synthetic_item = true;
							}
							item = context.iB(ItemName.Evaluate(context));
							if (item == null)
							{
								throw new TemplateException("rsb:format", "Item " + ItemName.Evaluate(context) + " specified in the formatter, does not exist.", owner);
							}
						}
						if (depth == 4)
						{
							str = step.E(context, item, is_synthetic_item, StringHelper2.Substring(str2, 1), depth);
						}
						else 
						{
							str = step.E(context, item, is_synthetic_item, str2, depth);
						}
					}
					else if (Kind == 1)
					{
						string itemname = null;
						if (ItemName != null)
						{
							itemname = ItemName.Evaluate(context);
						}
						str = step.T(context, itemname, str2);
					}
				}
				else
				{
					str = step.d(context, str);
				}
			}
			return str;
		}
	}
}
