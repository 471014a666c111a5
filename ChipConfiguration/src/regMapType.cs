/*
 * Wraps an XML element whose repeated "setting" child elements, in the empty namespace, can be
 * counted, read, added, inserted, replaced and removed through the inherited DOM helpers. Each
 * read wraps the live child node in a new settingType, so nothing is cached here. Callers can
 * index children by position, walk them with a start cursor and an advance cursor, or enumerate
 * Mysettings. Every constructor points that collection back at this instance before it is used.
 */
using System;
using System.Collections;
using System.Xml;
using Dalnezo.Xml;
using Dalnezo.Types;

namespace ChipConfiguration
{
	public class regMapType : Dalnezo.Xml.Node
	{
		#region Attributes and Elements

		#region setting

		#region Occurrence handling helpers
		public static int GetsettingMinCount()
		{
			return 1;
		}

		public static int settingMinCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Int32.MaxValue leaves the number of settings practically unbounded; neither this bound
		/// nor the minimum of 1 is checked when adding or removing.
		/// </summary>
		public static int GetsettingMaxCount()
		{
			return Int32.MaxValue;
		}

		public static int settingMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}
		}

		public int GetsettingCount()
		{
			return DomChildCount(NodeType.Element, "", "setting");
		}

		public int settingCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "", "setting");
			}
		}

		public bool Hassetting()
		{
			return HasDomChild(NodeType.Element, "", "setting");
		}
		
		/// <summary>
		/// The element is created in the owner document but not attached, so it joins the tree only
		/// when passed to Addsetting, InsertsettingAt or ReplacesettingAt.
		/// </summary>
		public settingType Newsetting()
		{
			return new settingType(domNode.OwnerDocument.CreateElement( "setting", "" ));
		}
		
		public settingType GetsettingAt(int index)
		{
			return new settingType(GetDomChildAt(NodeType.Element, "", "setting", index));
		}
		
		public System.Xml.XmlNode GetStartingsettingCursor()
		{
			return GetDomFirstChild( NodeType.Element, "", "setting" );
		}

		public System.Xml.XmlNode GetAdvancedsettingCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Element, "", "setting", curNode );
		}

		/// <summary>
		/// The advance cursor returns null after the last child, so reading past the end throws
		/// instead of wrapping null.
		/// </summary>
		public settingType GetsettingValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new settingType(curNode);
		}

		public settingType Getsetting()
		{
			return GetsettingAt(0);
		}
		
		public settingType setting
		{
			get
			{
				return GetsettingAt(0);
			}
		}
		#endregion

		public void RemovesettingAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "", "setting", index);
		}

		/// <summary>
		/// Always removes index 0 because each removal shifts the rest down: with three settings,
		/// the loop runs three times and stops once Hassetting is false.
		/// </summary>
		public void Removesetting()
		{
			while (Hassetting())
			RemovesettingAt(0);
		}

		#region Maximum occurrence helpers
		public System.Xml.XmlNode Addsetting(settingType newValue)
		{
			return AppendDomElement("", "setting", newValue);
		}

		public void InsertsettingAt(settingType newValue, int index)
		{
			InsertDomElementAt("", "setting", index, newValue);
		}

		public void ReplacesettingAt(settingType newValue, int index)
		{
			ReplaceDomElementAt("", "setting", index, newValue);
		}
		#endregion

		#endregion

		#endregion

		#region Constructors and Factories

		public regMapType(XmlDocument doc) : base (doc) { SetCollectionParents(); }
		public regMapType(XmlNode node) : base (node) { SetCollectionParents(); }
		public regMapType(Dalnezo.Xml.Node node) : base (node) { SetCollectionParents(); }
		public regMapType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{ Mysettings = new settingCollection(); SetCollectionParents(); }

		#endregion

		#region AdjustPrefix

		/// <summary>
		/// Adjusts each setting child's prefix and then lets that child adjust its own subtree, so
		/// the whole tree below this element is covered.
		/// </summary>
		public override void AdjustPrefix()
		{
			XmlNode curNode;
			for (curNode = GetDomFirstChild( NodeType.Element, "", "setting" ); curNode != null; curNode = GetDomNextChild( NodeType.Element, "", "setting", curNode ))
			{
				InternalAdjustPrefix(curNode, true);
				new settingType(curNode).AdjustPrefix();
			}
		}
		#endregion

		#region SetXsiType
		/// <summary>
		/// The cast throws InvalidCastException if the wrapped node is not an element.
		/// </summary>
		public void SetXsiType()
		{
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "regMap");
		}
		#endregion

		#region Collections

		public class settingCollection : IEnumerable
		{
			private regMapType parent;
			public regMapType Parent { set { parent = value; } }
			public settingEnumerator GetEnumerator() { return new settingEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		}

		public class settingEnumerator : IEnumerator
		{
			int nIndex;
			regMapType parent;
			public settingEnumerator(regMapType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex ++;
				// The count is re-read on every step, so the walk follows the DOM as it is now,
				// not a snapshot taken at the start.
				return(nIndex < parent.settingCount);
			}
			public settingType Current
			{
				get
				{
					return(parent.GetsettingAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get { return(Current);}
			}
		}
		
		public settingCollection Mysettings = new settingCollection();

		/// <summary>
		/// Without this step, MoveNext would dereference a null parent and throw
		/// NullReferenceException.
		/// </summary>
		void SetCollectionParents()
		{

			Mysettings.Parent = this;
		}
		#endregion
	}

}
