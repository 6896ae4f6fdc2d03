/*
 * Holds one parsed output object: a name, a type name, and its properties in a Hashtable keyed by
 * each property's name.
 */
namespace App.Records
{
	using System.Collections;
	internal sealed class SerializedObject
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
		public void AddProperty(SerializedProperty property)
		{
			CollectionUtil.Put(this.properties, property.GetName(), property);
		}
		public SerializedProperty GetProperty(string propertyName)
		{
			return (SerializedProperty)CollectionUtil.Get(this.properties, propertyName);
		}
		/// <summary>
		/// Returns the live table rather than a copy, so callers that change it change this object.
		/// </summary>
		public Hashtable GetProperties()
		{
			return this.properties;
		}
		private string name = "";
		private string typeName = "";
		private Hashtable properties = new Hashtable();
	}
}
