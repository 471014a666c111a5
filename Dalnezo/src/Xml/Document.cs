using System.Xml;

namespace Dalnezo.Xml
{
	/// <summary>
	/// Owner of one DOM document. Subclasses name the namespaces that a new document element
	/// declares; loading hands back the document element for a typed wrapper to take.
	/// </summary>
	public abstract class Document
	{
		internal XmlDocument domDocument = new XmlDocument();

		protected Document()
		{
		}

		/// <summary>
		/// Called once for the element that a typed node creates as the root of this document.
		/// </summary>
		protected abstract void DeclareNamespaces(Node node);

		internal void InternalDeclareNamespaces(Node node)
		{
			DeclareNamespaces(node);
		}

		/// <summary>
		/// Adds an xmlns declaration to the node's element, unless the prefix is already bound to
		/// that namespace there (the xml prefix always is).
		/// </summary>
		protected void DeclareNamespace(Node node, string prefix, string namespaceURI)
		{
			XmlElement el = (XmlElement)node.WrappedNode;
			if (el.GetNamespaceOfPrefix(prefix) == namespaceURI)
				return;
			if (prefix == null || prefix.Length == 0)
				el.SetAttribute("xmlns", namespaceURI);
			else
				el.SetAttribute("xmlns:" + prefix, namespaceURI);
		}

		/// <summary>
		/// Parses the text into this document, replacing what it held, and returns the document
		/// element.
		/// </summary>
		public XmlNode LoadFromString(string xml)
		{
			domDocument = new XmlDocument();
			domDocument.LoadXml(xml);
			return domDocument.DocumentElement;
		}
	}
}
