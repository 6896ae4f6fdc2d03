// Helpers of the connection-string builder and parser, written from their callers
// (QuickBooksOnlineConnectionStringBuilder, ConnectionStringBuilder, ConnectionStringParser).
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;
using System.Text;
using System.Windows.Forms;

namespace OAuthClient
{
	/// <summary>A growable character buffer: Length() its length, F(i) the character at i, Append appends, SetLength sets the length.</summary>
	partial class SchemaXmlBuilder
	{
		private readonly StringBuilder text = new StringBuilder();
		public int Length() { return text.Length; }
		public char F(int index) { return text[index]; }
		public SchemaXmlBuilder Append(string value) { text.Append(value); return this; }
		public SchemaXmlBuilder Append(char value) { text.Append(value); return this; }
		public void SetLength(int length) { text.Length = length; }
		public override string ToString() { return text.ToString(); }
		public string Substring(int start, int end) { return text.ToString(start, end - start); }
	}

	static partial class StringHelper2
	{
		/// <summary>The text of the buffer from start up to, not including, end.</summary>
		public static string Substring(SchemaXmlBuilder buffer, int start, int end) { return buffer.Substring(start, end); }
	}

	static partial class StringHelper
	{
		/// <summary>The normalized form of a connection-string key: lower case, culture-free.</summary>
		public static string dK(string key) { return key == null ? null : key.ToLowerInvariant(); }
	}

	static partial class CacheErrors
	{
		public static string Format(string format, object[] args)
		{
			return string.Format(CultureInfo.InvariantCulture, format, args);
		}

		/// <summary>An error of the provider's engine: the code names where it arose.</summary>
		public static CacheException CreateException(string code, string format, object[] args) { return new CacheException(code, Format(format, args)); }

		/// <summary>An error in a connection string: the code names its kind, the message is formatted with args.</summary>
		public static ArgumentException Q(string code, string format, params object[] args)
		{
			return new ArgumentException(Format(format, args));
		}
	}

	/// <summary>The values a connection property accepts, as a comma-separated list.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	class CandidateValueAttribute : Attribute
	{
		public CandidateValueAttribute(string values) { Values = values.Split(','); }
		public string[] Values { get; private set; }
	}

	/// <summary>Marks a property the property grid shows even though it holds a secret or token.</summary>
	[AttributeUsage(AttributeTargets.Property)]
	class MyBrowsableAttribute : Attribute
	{
	}

	/// <summary>Offers a property's candidate values as a drop-down list in the property grid.</summary>
	class QuickBooksOnlineConnectionStringBuilderConverter : StringConverter
	{
		private static CandidateValueAttribute Candidates(ITypeDescriptorContext context)
		{
			return context == null || context.PropertyDescriptor == null ? null
				: (CandidateValueAttribute)context.PropertyDescriptor.Attributes[typeof(CandidateValueAttribute)];
		}

		public override bool GetStandardValuesSupported(ITypeDescriptorContext context) { return Candidates(context) != null; }

		public override StandardValuesCollection GetStandardValues(ITypeDescriptorContext context)
		{
			CandidateValueAttribute candidates = Candidates(context);
			return new StandardValuesCollection(candidates == null ? new string[0] : candidates.Values);
		}
	}

	/// <summary>Lists the builder's properties in the property grid sorted by name.</summary>
	class QuickBooksOnlineConnectionStringBuilderPropertySorter : ExpandableObjectConverter
	{
		public override bool GetPropertiesSupported(ITypeDescriptorContext context) { return true; }

		public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
		{
			return TypeDescriptor.GetProperties(value, attributes, true).Sort();
		}
	}

	/// <summary>Picks a folder for a path property.</summary>
	class FolderSelector : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) { return UITypeEditorEditStyle.Modal; }

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			using (FolderBrowserDialog dialog = new FolderBrowserDialog())
			{
				dialog.SelectedPath = value as string ?? "";
				return dialog.ShowDialog() == DialogResult.OK ? dialog.SelectedPath : value;
			}
		}
	}

	/// <summary>Picks a file for a path property.</summary>
	class FileSelector : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context) { return UITypeEditorEditStyle.Modal; }

		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			using (OpenFileDialog dialog = new OpenFileDialog())
			{
				dialog.FileName = value as string ?? "";
				dialog.CheckFileExists = false;
				return dialog.ShowDialog() == DialogResult.OK ? dialog.FileName : value;
			}
		}
	}
}
