/*
 * Adapts a ConnectionPropertyHandler to the DataRowBuffer attribute interface, with each attribute
 * holding at most one value. Reads go through the handler's iR and writes through its hx, so index
 * 1 is the only valid index and a value list collapses to its first element. SetAttribute,
 * SetAttributeValues and GetAttributeValues swallow CacheException. TrySetAttribute turns that
 * exception into false, while SetAttributeOrThrow and ResetAttribute let it reach the caller.
 * Copying and appending are refused with a CacheException that names the item.
 */
using System.Text;

namespace OAuthClient
{
	/// <summary>
	/// An item whose attributes are read from and written to a connection
	/// property handler; each attribute holds a single value.
	/// </summary>
	internal sealed class DynamicItem : DataRowBuffer
	{
		/// <summary>
		/// Every attribute operation delegates to this handler; the constructor dereferences it at
		/// once, so a null handler fails there.
		/// </summary>
		internal ConnectionPropertyHandler item = null;
		/// <summary>
		/// Appears only in error messages; the constructor replaces the default with the handler's
		/// iA result.
		/// </summary>
		public string Name = "_dyntemp";

		public DynamicItem(ConnectionPropertyHandler handler) : base()
		{
			this.item = handler;
			this.Name = handler.iA();
		}

		public override void CopyFrom(DataRowBuffer source, bool deep)
		{
			throw new CacheException("rsb:item", new StringBuilder().Append("CopyFrom operation is not supported by ").Append(this.Name).ToString());
		}

		public override string GetAttribute(string name, bool recursive, int index)
		{
			string result;
			// Only index 1 is accepted because there is one value per attribute; for example,
			// index 2 throws instead of returning null.
			if (index == 1)
			{
				result = this.item.iR(name);
			}
			else
			{
				throw new CacheException("rsb:item", new StringBuilder().Append("Invalid index, there is only a single value for the attribute ").Append(name).Append(" in item ").Append(this.Name).ToString());
			}
			return result;
		}

		public override int CountAttribute(string name, bool recursive)
		{
			int result = 0;
			// The count is 0 or 1: it is 1 whenever iR returns non-null for the name.
			if (this.item.iR(name) != null)
			{
				result = 1;
			}
			return result;
		}

		public override string GetFirstAttribute(string name, bool recursive)
		{
			// Unlike GetAttributeValues, a CacheException from iR is not caught here.
			string result = null;
			result = this.item.iR(name);
			return result;
		}

		public override StringList GetAttributeValues(string name, bool recursive)
		{
			StringList values = new StringList();
			string value = null;
			// A CacheException from the handler yields an empty list instead of propagating, so
			// callers iterating the result see zero values.
			try
			{
				value = this.item.iR(name);
			}
			catch (CacheException)
			{
			}
			if (value != null)
			{
				values.Add(value);
			}
			return values;
		}

		public override void SetAttributeValues(string name, StringList values)
		{
			// Only the first element is written; for example, ["a","b"] stores "a". A null or
			// empty list writes nothing.
			if (values != null && values.Count > 0)
			{
				try
				{
					this.item.hx(name, (string)values[0]);
				}
				catch (CacheException)
				{
				}
			}
		}

		public override void SetAttribute(string name, string value)
		{
			try
			{
				// Failures are swallowed; TrySetAttribute reports whether the write went through.
				this.item.hx(name, value);
			}
			catch (CacheException)
			{
			}
		}

		public override StringList FindAttributeNames(string pattern, bool recursive)
		{
			// A null pattern is replaced by "*" before each name from hZ is tested with
			// TextUtil.xV.
			if (pattern == null)
			{
				pattern = "*";
			}
			string[] array = this.item.hZ();
			StringList names = new StringList();
			for (int i = 0; i < array.Length; i++)
			{
				string str = array[i];
				if (TextUtil.xV(str, pattern))
				{
					names.Add(str);
				}
			}
			return names;
		}

		public override void SetAttributeQuiet(string name, string value)
		{
		}

		public override void RemoveAttribute(string name, string value)
		{
		}

		public override bool TrySetAttribute(string name, string value)
		{
			try
			{
				this.item.hx(name, value);
				return true;
			}
			catch (CacheException)
			{
				return false;
			}
		}

		public override void SetAttributeOrThrow(string name, string value)
		{
			// Unlike SetAttribute, any CacheException from hx reaches the caller.
			this.item.hx(name, value);
		}

		public override void AppendAttribute(string name, string value)
		{
			throw new CacheException("rsb:item", new StringBuilder().Append("appendAttr operation is not supported by ").Append(this.Name).ToString());
		}

		public override string GetAttributeFragment(string name)
		{
			string result = null;
			return result;
		}

		public override void ResetAttribute(string name)
		{
			this.item.hx(name, null);
		}

		public override ProviderParameter CreateSequence()
		{
			ProviderParameter sequence = new ProviderParameter();
			return sequence;
		}
	}
}
