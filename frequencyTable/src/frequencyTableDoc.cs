/*
 * Wraps an XML element whose repeated "entry" children (empty namespace) are read and edited
 * through the base Node's DOM helpers. Each accessor builds a fresh entryType around the matching
 * DOM node, so no entry state is cached and every read reflects the live document. Entries can be
 * reached by index, by a cursor that walks sibling elements, or by foreach over Myentrys. The
 * collection holds only a parent reference, so every constructor links it before use.
 */
namespace frequencyTable
{
	using System;
	using System.Collections;
	using System.Xml;
	using Dalnezo.Xml;

	// Document (Root Element) ComplexType
	public class frequencyTableDoc : Dalnezo.Xml.Document
	{
		protected override void DeclareNamespaces( Node node )
		{
		}
		
		public frequencyTableDoc()
		{
		}
	}
	
	// LocalComplexType
	public class frequencyTableType : Node
	{
		/// <summary>
		/// Holds no entries itself; its enumerator queries this node, which SetCollectionParents
		/// assigns.
		/// </summary>
		public entryCollection Myentrys = new entryCollection();
		
		public frequencyTableType( XmlDocument doc ) : base( doc )
		{
			SetCollectionParents();
		}
	
		public frequencyTableType( XmlNode node ) : base( node )
		{
			SetCollectionParents();
		}
	
		public frequencyTableType( Node node ) : base( node )
		{
			SetCollectionParents();
		}
		
		public frequencyTableType( Document doc, String namespaceURI, String prefix, String name ) : base( doc, namespaceURI, prefix, name )
		{
			
			// Replaces the collection made by the field initializer, so the SetCollectionParents
			// call after it is what links the new instance.
			Myentrys = new entryCollection();
			
			SetCollectionParents();
		}
		
		public override void AdjustPrefix()
		{
			// For each entry child, the element's own prefix is adjusted first, then its wrapper
			// adjusts its descendants.
			for (XmlNode DOMNode = GetDomFirstChild( NodeType.Element, "", "entry" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Element, "", "entry", DOMNode ))
			{
				Dalnezo.Xml.Node.InternalAdjustPrefix(DOMNode, true);
			
				entryType tempentry = new entryType(DOMNode);
				tempentry.AdjustPrefix();
			}
		}
		
		public void SetXsiType()
		{
			XmlElement el = (XmlElement) domNode;
			// Writes an xsi:type attribute naming "frequencyTable"; the cast needs domNode to be
			// an element.
			el.SetAttribute( "type", "http://www.w3.org/2001/XMLSchema-instance", "frequencyTable" );
		}
		
		public class entryCollection : IEnumerable
		{
			private frequencyTableType parent;
			public frequencyTableType Parent
			{
				set { parent = value; }
			}
			
			public entryEnumerator GetEnumerator()
			{
				return new entryEnumerator(parent);
			}
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return( GetEnumerator() );
			}
		}	//public class entryCollection
		
		/// <summary>
		/// Constant bounds, one to int.MaxValue, reported for the entry element.
		/// </summary>
		public static int GetentryMinCount()
		{
			return 1;
		}
			
		public static int entryMinCount
		{
			get
			{
				return 1;
			}
		}
		
		public static int GetentryMaxCount()
		{
			return int.MaxValue;
		}
			
		public static int entryMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		
		public int GetentryCount()
		{
			return DomChildCount( NodeType.Element, "", "entry" );
		}
		
		public int entryCount
		{
			get
			{
				return DomChildCount( NodeType.Element, "", "entry" );
			}
		}
		
		public bool Hasentry()
		{
			return HasDomChild( NodeType.Element, "", "entry" );
		}
		
		/// <summary>
		/// The element is created in the owner document but left detached; pass it to Addentry,
		/// InsertentryAt or ReplaceentryAt to place it.
		/// </summary>
		public entryType Newentry()
		{
			return new entryType( domNode.OwnerDocument.CreateElement( "entry", "" ) );
		}
			
		public entryType GetentryAt( int index )
		{
			return new entryType( GetDomChildAt( NodeType.Element, "", "entry", index ) );
		}
		
		public XmlNode GetStartingentryCursor()
		{
			return GetDomFirstChild( NodeType.Element, "", "entry" );
		}
		
		public XmlNode GetAdvancedentryCursor( XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Element, "", "entry", curNode );
		}
		
		/// <summary>
		/// A null cursor, as GetAdvancedentryCursor gives after the last entry, throws instead of
		/// wrapping nothing.
		/// </summary>
		public entryType GetentryValueAtCursor( XmlNode curNode )
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			else
				return new entryType( curNode );
		}
		
		public entryType Getentry()
		{
			return GetentryAt( 0 );
		}
		
		public entryType entry
		{
			get
			{
				return GetentryAt(0);
			}
		}
		
		public void RemoveentryAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "", "entry", index );
		}
		
		/// <summary>
		/// Removing index 0 repeatedly shifts later entries down until Hasentry is false.
		/// </summary>
		public void Removeentry()
		{
			while (Hasentry())
				RemoveentryAt(0);
		}
		
		public XmlNode Addentry(entryType newValue)
		{
			return AppendDomElement( "", "entry", newValue );
		}
			
		public void InsertentryAt(entryType newValue, int index)
		{
			InsertDomElementAt( "", "entry", index, newValue );
		}
				
		public void ReplaceentryAt(entryType newValue, int index)
		{
			ReplaceDomElementAt( "", "entry", index, newValue );
		}
		
		public class entryEnumerator : IEnumerator
		{
			private int nIndex;
			private frequencyTableType parent;
			public entryEnumerator(frequencyTableType par)
			{
				parent = par;
				nIndex = -1;
			}
		
			public void Reset()
			{
				nIndex = -1;
			}
			
			/// <summary>
			/// The count is re-read each step, so adding or removing entries during a foreach
			/// shifts which entry the next index reaches.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.entryCount);
			}
			
			public entryType Current
			{
				get
				{
					return(parent.GetentryAt(nIndex));
				}
			}
			
			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			
		}	// Enumerator
		private void SetCollectionParents()
		{
			Myentrys.Parent = this;
		}
	} // End LocalComplexType
} // End Document
