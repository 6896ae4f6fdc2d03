/*
 * Mutable node for an XML-like tree: holds a name, namespace prefix and uri, text value, and child
 * and attribute lists of the same type, with every string defaulting to empty rather than null.
 */
using System;
namespace OAuthClient
{
	class ElementNode
	{
		public NodeList<ElementNode> children = new NodeList<ElementNode>();
		public NodeList<ElementNode> attributes = new NodeList<ElementNode>();
		public string name = "";
		public string prefix = "";
		public string uri = "";
		public string value = "";
		public string kind = "";
		public string comment = "";
		public bool isEmpty=false;
		public ElementNode() {}
		public ElementNode(String name)
		{
			this.name=name;
		}
		public ElementNode(String name, String prefix, String uri, String value)
		{
			this.name=name;
			this.prefix=prefix;
			this.uri=uri;
			this.value=value;
		}
	}
}
