/*
 * Holds one named property of an output object: its type name, its text value, and a flag that
 * marks the property as null.
 */
namespace App.Records
{
	internal sealed class SerializedProperty
	{
		public string GetName()
		{
			return this.name;
		}
		public void SetName(string value)
		{
			this.name = value;
		}
		public string GetTypeName()
		{
			return this.typeName;
		}
		public void SetTypeName(string value)
		{
			this.typeName = value;
		}
		public string GetValue()
		{
			return this.value;
		}
		public void SetValue(string value)
		{
			this.value = value;
		}
		public bool IsNull()
		{
			return this.isNull;
		}
		public void SetIsNull(bool value)
		{
			this.isNull = value;
		}
		/// <summary>
		/// Builds a new instance with the same four fields. The string references are shared, but
		/// .NET strings cannot change, so the copy does not depend on the original.
		/// </summary>
		public object Clone()
		{
			SerializedProperty copy = new SerializedProperty();
			copy.SetName(this.GetName());
			copy.SetTypeName(this.GetTypeName());
			copy.SetValue(this.GetValue());
			copy.SetIsNull(this.IsNull());
			return copy;
		}
		private string name;
		private string typeName;
		private string value;
		private bool isNull;
	}
}
