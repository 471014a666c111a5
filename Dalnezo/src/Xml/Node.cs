using System.Xml;

namespace Dalnezo.Xml
{
	/// <summary>
	/// Base of every typed binding class: wraps one DOM element and finds, counts, adds, inserts,
	/// replaces and removes its attributes and child elements by namespace and local name. An empty
	/// namespace stands for no namespace.
	/// </summary>
	public abstract class Node
	{
		public enum NodeType
		{
			Attribute,
			Element,
		}

		protected XmlNode domNode;

		protected Node(XmlNode node)
		{
			domNode = node;
		}

		protected Node(Node node)
		{
			domNode = node.domNode;
		}

		/// <summary>
		/// Creates the document element of doc and lets the document declare its namespaces on it.
		/// </summary>
		protected Node(Document doc, string namespaceURI, string prefix, string name)
		{
			XmlDocument xd = doc.domDocument;
			domNode = xd.CreateElement(prefix, name, namespaceURI);
			if (xd.DocumentElement != null)
				xd.RemoveChild(xd.DocumentElement);
			xd.AppendChild(domNode);
			doc.InternalDeclareNamespaces(this);
		}

		internal XmlNode WrappedNode
		{
			get { return domNode; }
		}

		/// <summary>
		/// Fixes the prefixes of this node's attributes and child elements after it was placed in a
		/// tree; the generated classes override it for the children their schema names.
		/// </summary>
		public virtual void AdjustPrefix()
		{
		}

		/// <summary>
		/// Gives a namespaced node the prefix that its new place in the tree declares for its
		/// namespace; nodes in no namespace keep none.
		/// </summary>
		public static void InternalAdjustPrefix(XmlNode node, bool isElement)
		{
			if (node.NamespaceURI.Length == 0)
				return;
			XmlNode scope = isElement ? node.ParentNode : ((XmlAttribute)node).OwnerElement;
			string prefix = scope == null ? null : scope.GetPrefixOfNamespace(node.NamespaceURI);
			if (prefix != null && prefix != node.Prefix)
				node.Prefix = prefix;
		}

		/// <summary>
		/// The text of an attribute, or the text content of an element.
		/// </summary>
		public static string GetDomNodeValue(XmlNode node)
		{
			if (node is XmlElement)
				return node.InnerText;
			return node.Value;
		}

		static bool Matches(XmlNode node, string namespaceURI, string localName)
		{
			return node.NodeType == XmlNodeType.Element && node.LocalName == localName && node.NamespaceURI == namespaceURI;
		}

		protected int DomChildCount(NodeType type, string namespaceURI, string localName)
		{
			int count = 0;
			for (XmlNode n = GetDomFirstChild(type, namespaceURI, localName); n != null; n = GetDomNextChild(type, namespaceURI, localName, n))
				count++;
			return count;
		}

		protected bool HasDomChild(NodeType type, string namespaceURI, string localName)
		{
			return GetDomFirstChild(type, namespaceURI, localName) != null;
		}

		/// <summary>
		/// The first matching attribute or child element, or null when there is none.
		/// </summary>
		protected XmlNode GetDomFirstChild(NodeType type, string namespaceURI, string localName)
		{
			if (type == NodeType.Attribute)
				return domNode.Attributes == null ? null : domNode.Attributes.GetNamedItem(localName, namespaceURI);
			for (XmlNode n = domNode.FirstChild; n != null; n = n.NextSibling)
				if (Matches(n, namespaceURI, localName))
					return n;
			return null;
		}

		/// <summary>
		/// The next matching child element after curNode, or null at the end; an attribute occurs
		/// only once, so it has no next.
		/// </summary>
		protected XmlNode GetDomNextChild(NodeType type, string namespaceURI, string localName, XmlNode curNode)
		{
			if (type == NodeType.Attribute)
				return null;
			for (XmlNode n = curNode.NextSibling; n != null; n = n.NextSibling)
				if (Matches(n, namespaceURI, localName))
					return n;
			return null;
		}

		/// <summary>
		/// The matching node at index; throws XmlException when there is no such node.
		/// </summary>
		protected XmlNode GetDomChildAt(NodeType type, string namespaceURI, string localName, int index)
		{
			XmlNode n = FindDomChildAt(type, namespaceURI, localName, index);
			if (n == null)
				throw new XmlException("Index out of range");
			return n;
		}

		XmlNode FindDomChildAt(NodeType type, string namespaceURI, string localName, int index)
		{
			XmlNode n = index < 0 ? null : GetDomFirstChild(type, namespaceURI, localName);
			for (int i = 0; n != null && i < index; i++)
				n = GetDomNextChild(type, namespaceURI, localName, n);
			return n;
		}

		protected void RemoveDomChildAt(NodeType type, string namespaceURI, string localName, int index)
		{
			XmlNode n = GetDomChildAt(type, namespaceURI, localName, index);
			if (type == NodeType.Attribute)
				((XmlElement)domNode).RemoveAttributeNode((XmlAttribute)n);
			else
				domNode.RemoveChild(n);
		}

		XmlNode CreateDomChild(NodeType type, string namespaceURI, string localName, string value)
		{
			XmlDocument xd = domNode.OwnerDocument;
			XmlNode n = type == NodeType.Attribute ? (XmlNode)xd.CreateAttribute(localName, namespaceURI) : xd.CreateElement(localName, namespaceURI);
			if (type == NodeType.Attribute)
				n.Value = value;
			else
				n.InnerText = value;
			return n;
		}

		/// <summary>
		/// Adds an attribute (replacing one of the same name) or appends a child element holding the
		/// text, and returns the new node.
		/// </summary>
		protected XmlNode AppendDomChild(NodeType type, string namespaceURI, string localName, string value)
		{
			XmlNode n = CreateDomChild(type, namespaceURI, localName, value);
			if (type == NodeType.Attribute)
				((XmlElement)domNode).SetAttributeNode((XmlAttribute)n);
			else
				domNode.AppendChild(n);
			InternalAdjustPrefix(n, type == NodeType.Element);
			return n;
		}

		/// <summary>
		/// Inserts a child element before the matching one at index, or appends it when there are
		/// no more than index of them; an attribute is simply set.
		/// </summary>
		protected void InsertDomChildAt(NodeType type, string namespaceURI, string localName, int index, string value)
		{
			XmlNode before = type == NodeType.Attribute ? null : FindDomChildAt(type, namespaceURI, localName, index);
			if (before == null)
			{
				AppendDomChild(type, namespaceURI, localName, value);
				return;
			}
			XmlNode n = domNode.InsertBefore(CreateDomChild(type, namespaceURI, localName, value), before);
			InternalAdjustPrefix(n, true);
		}

		/// <summary>
		/// Sets the text of the matching node at index; throws XmlException when there is none.
		/// </summary>
		protected void ReplaceDomChildAt(NodeType type, string namespaceURI, string localName, int index, string value)
		{
			XmlNode n = GetDomChildAt(type, namespaceURI, localName, index);
			if (type == NodeType.Attribute)
				n.Value = value;
			else
				n.InnerText = value;
		}

		/// <summary>
		/// Brings the wrapped element of value into this document (importing it when it was made in
		/// another one), so that it can be placed under this node.
		/// </summary>
		XmlNode Adopt(Node value)
		{
			if (value.domNode.OwnerDocument != domNode.OwnerDocument)
				value.domNode = domNode.OwnerDocument.ImportNode(value.domNode, true);
			return value.domNode;
		}

		void Placed(Node value)
		{
			InternalAdjustPrefix(value.domNode, true);
			value.AdjustPrefix();
		}

		protected XmlNode AppendDomElement(string namespaceURI, string name, Node value)
		{
			XmlNode n = domNode.AppendChild(Adopt(value));
			Placed(value);
			return n;
		}

		/// <summary>
		/// Inserts the element before the matching one at index, or appends it when there are no
		/// more than index of them.
		/// </summary>
		protected void InsertDomElementAt(string namespaceURI, string name, int index, Node value)
		{
			XmlNode before = FindDomChildAt(NodeType.Element, namespaceURI, name, index);
			if (before == null)
				domNode.AppendChild(Adopt(value));
			else
				domNode.InsertBefore(Adopt(value), before);
			Placed(value);
		}

		/// <summary>
		/// Puts the element in place of the matching one at index; throws XmlException when there is
		/// none.
		/// </summary>
		protected void ReplaceDomElementAt(string namespaceURI, string name, int index, Node value)
		{
			XmlNode old = GetDomChildAt(NodeType.Element, namespaceURI, name, index);
			domNode.ReplaceChild(Adopt(value), old);
			Placed(value);
		}
	}
}
