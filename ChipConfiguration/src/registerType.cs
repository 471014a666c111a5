/*
 * Wraps an XML element that carries four integer attributes: addr, mask, lsb and startBit. Each is
 * declared to occur exactly once. Every attribute gets the same set of members: counting and
 * presence checks, indexed and cursor reads that wrap the attribute text in a SchemaInt, writes
 * that store SchemaInt.ToString(), removal, and a collection with its enumerator. Nothing is
 * cached: every call goes back to the DOM through the inherited helpers. Constructors wire all
 * four collections to this instance, while AdjustPrefix and SetXsiType act on the element itself.
 */
using System;
using System.Collections;
using System.Xml;
using Dalnezo.Xml;
using Dalnezo.Types;

namespace ChipConfiguration
{
	public class registerType : Dalnezo.Xml.Node
	{
		#region Attributes and Elements

		#region addr

		#region Occurrence handling helpers
		/// <summary>
		/// Both bounds are 1 for addr and for the other three attributes. An XML element cannot
		/// hold two attributes with the same name, so the DOM itself keeps each count at 0 or 1,
		/// and only index 0 can refer to an existing attribute.
		/// </summary>
		public static int GetaddrMinCount()
		{
			return 1;
		}

		public static int addrMinCount
		{
			get
			{
				return 1;
			}
		}

		public static int GetaddrMaxCount()
		{
			return 1;
		}

		public static int addrMaxCount
		{
			get
			{
				return 1;
			}
		}

		/// <summary>
		/// Returns 0 when the attribute is missing and 1 when it is present.
		/// </summary>
		public int GetaddrCount()
		{
			return DomChildCount(NodeType.Attribute, "", "addr");
		}

		public int addrCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "addr");
			}
		}

		public bool Hasaddr()
		{
			return HasDomChild(NodeType.Attribute, "", "addr");
		}
		
		/// <summary>
		/// Returns a default-constructed SchemaInt that is not tied to the element. It is stored
		/// only when handed to Addaddr, InsertaddrAt or ReplaceaddrAt.
		/// </summary>
		public SchemaInt Newaddr()
		{
			return new SchemaInt();
		}
		
		/// <summary>
		/// Takes the text of the attribute node at the index through GetDomNodeValue and builds a
		/// new SchemaInt from that string. The result holds no reference to the node, so changing
		/// it leaves the XML unchanged.
		/// </summary>
		public SchemaInt GetaddrAt(int index)
		{
			return new SchemaInt( GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "addr", index)) );
		}
		
		public System.Xml.XmlNode GetStartingaddrCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "addr" );
		}

		public System.Xml.XmlNode GetAdvancedaddrCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Attribute, "", "addr", curNode );
		}

		/// <summary>
		/// Reads curNode.Value directly rather than through GetDomNodeValue. A null cursor, which
		/// is what the start or advance call gives when no addr attribute is left, throws.
		/// </summary>
		public SchemaInt GetaddrValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new SchemaInt( curNode.Value );
		}

		public SchemaInt Getaddr()
		{
			return GetaddrAt(0);
		}
		
		public SchemaInt addr
		{
			get
			{
				return GetaddrAt(0);
			}
		}
		#endregion

		public void RemoveaddrAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "addr", index);
		}

		/// <summary>
		/// Removes only index 0, which is enough because addr occurs at most once.
		/// </summary>
		public void Removeaddr()
		{
			RemoveaddrAt(0);
		}

		#region Maximum occurrence helpers
		/// <summary>
		/// When IsNull reports true, nothing is written and null is returned, so the caller can
		/// tell the value was skipped. Otherwise the value's ToString() text becomes the attribute.
		/// </summary>
		public System.Xml.XmlNode Addaddr(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "addr", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Applies the same IsNull check as Addaddr, but a skipped value goes unreported because
		/// the method returns nothing.
		/// </summary>
		public void InsertaddrAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "addr", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() whatever IsNull reports, unlike Addaddr and InsertaddrAt.
		/// </summary>
		public void ReplaceaddrAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "addr", index, newValue.ToString());
		}
		#endregion

		#endregion
		#region mask

		#region Occurrence handling helpers
		/// <summary>
		/// mask follows the addr pattern exactly: one occurrence, stored as text and read back as a
		/// SchemaInt.
		/// </summary>
		public static int GetmaskMinCount()
		{
			return 1;
		}

		public static int maskMinCount
		{
			get
			{
				return 1;
			}
		}

		public static int GetmaskMaxCount()
		{
			return 1;
		}

		public static int maskMaxCount
		{
			get
			{
				return 1;
			}
		}

		public int GetmaskCount()
		{
			return DomChildCount(NodeType.Attribute, "", "mask");
		}

		public int maskCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "mask");
			}
		}

		public bool Hasmask()
		{
			return HasDomChild(NodeType.Attribute, "", "mask");
		}
		
		public SchemaInt Newmask()
		{
			return new SchemaInt();
		}
		
		/// <summary>
		/// Each read builds a fresh SchemaInt from the attribute text, so two reads of mask give
		/// two separate objects with equal content.
		/// </summary>
		public SchemaInt GetmaskAt(int index)
		{
			return new SchemaInt( GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mask", index)) );
		}
		
		public System.Xml.XmlNode GetStartingmaskCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "mask" );
		}

		public System.Xml.XmlNode GetAdvancedmaskCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Attribute, "", "mask", curNode );
		}

		public SchemaInt GetmaskValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new SchemaInt( curNode.Value );
		}

		public SchemaInt Getmask()
		{
			return GetmaskAt(0);
		}
		
		public SchemaInt mask
		{
			get
			{
				return GetmaskAt(0);
			}
		}
		#endregion

		public void RemovemaskAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "mask", index);
		}

		/// <summary>
		/// Only index 0 is removed, and that is the only mask the element can carry.
		/// </summary>
		public void Removemask()
		{
			RemovemaskAt(0);
		}

		#region Maximum occurrence helpers
		/// <summary>
		/// A value whose IsNull is true is skipped and reported by a null return; Replacemask
		/// further down does not make this check.
		/// </summary>
		public System.Xml.XmlNode Addmask(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "mask", newValue.ToString());
			return null;
		}

		public void InsertmaskAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "mask", index, newValue.ToString());
		}

		public void ReplacemaskAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "mask", index, newValue.ToString());
		}
		#endregion

		#endregion
		#region lsb

		#region Occurrence handling helpers
		/// <summary>
		/// lsb repeats the same single-occurrence integer attribute pattern.
		/// </summary>
		public static int GetlsbMinCount()
		{
			return 1;
		}

		public static int lsbMinCount
		{
			get
			{
				return 1;
			}
		}

		public static int GetlsbMaxCount()
		{
			return 1;
		}

		public static int lsbMaxCount
		{
			get
			{
				return 1;
			}
		}

		public int GetlsbCount()
		{
			return DomChildCount(NodeType.Attribute, "", "lsb");
		}

		public int lsbCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "lsb");
			}
		}

		public bool Haslsb()
		{
			return HasDomChild(NodeType.Attribute, "", "lsb");
		}
		
		public SchemaInt Newlsb()
		{
			return new SchemaInt();
		}
		
		/// <summary>
		/// A missing attribute reaches GetDomNodeValue through whatever GetDomChildAt returns, so
		/// call Haslsb first when lsb may be absent.
		/// </summary>
		public SchemaInt GetlsbAt(int index)
		{
			return new SchemaInt( GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "lsb", index)) );
		}
		
		public System.Xml.XmlNode GetStartinglsbCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "lsb" );
		}

		public System.Xml.XmlNode GetAdvancedlsbCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Attribute, "", "lsb", curNode );
		}

		public SchemaInt GetlsbValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new SchemaInt( curNode.Value );
		}

		public SchemaInt Getlsb()
		{
			return GetlsbAt(0);
		}
		
		public SchemaInt lsb
		{
			get
			{
				return GetlsbAt(0);
			}
		}
		#endregion

		public void RemovelsbAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "lsb", index);
		}

		/// <summary>
		/// Clears lsb entirely, because at most one can exist.
		/// </summary>
		public void Removelsb()
		{
			RemovelsbAt(0);
		}

		#region Maximum occurrence helpers
		public System.Xml.XmlNode Addlsb(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "lsb", newValue.ToString());
			return null;
		}

		/// <summary>
		/// Nothing is inserted, and nothing is signalled, when newValue reports IsNull.
		/// </summary>
		public void InsertlsbAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "lsb", index, newValue.ToString());
		}

		public void ReplacelsbAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "lsb", index, newValue.ToString());
		}
		#endregion

		#endregion
		#region startBit

		#region Occurrence handling helpers
		/// <summary>
		/// startBit is the fourth attribute with the same one-and-only-one declaration and
		/// SchemaInt handling.
		/// </summary>
		public static int GetstartBitMinCount()
		{
			return 1;
		}

		public static int startBitMinCount
		{
			get
			{
				return 1;
			}
		}

		public static int GetstartBitMaxCount()
		{
			return 1;
		}

		public static int startBitMaxCount
		{
			get
			{
				return 1;
			}
		}

		public int GetstartBitCount()
		{
			return DomChildCount(NodeType.Attribute, "", "startBit");
		}

		public int startBitCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "startBit");
			}
		}

		public bool HasstartBit()
		{
			return HasDomChild(NodeType.Attribute, "", "startBit");
		}
		
		public SchemaInt NewstartBit()
		{
			return new SchemaInt();
		}
		
		public SchemaInt GetstartBitAt(int index)
		{
			return new SchemaInt( GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "startBit", index)) );
		}
		
		public System.Xml.XmlNode GetStartingstartBitCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "startBit" );
		}

		public System.Xml.XmlNode GetAdvancedstartBitCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( NodeType.Attribute, "", "startBit", curNode );
		}

		/// <summary>
		/// Throws on a null cursor, which ends a cursor walk that starts with
		/// GetStartingstartBitCursor.
		/// </summary>
		public SchemaInt GetstartBitValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new SchemaInt( curNode.Value );
		}

		public SchemaInt GetstartBit()
		{
			return GetstartBitAt(0);
		}
		
		public SchemaInt startBit
		{
			get
			{
				return GetstartBitAt(0);
			}
		}
		#endregion

		public void RemovestartBitAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "startBit", index);
		}

		public void RemovestartBit()
		{
			RemovestartBitAt(0);
		}

		#region Maximum occurrence helpers
		/// <summary>
		/// Returns the new attribute node, or null when the value reports IsNull and nothing is
		/// written.
		/// </summary>
		public System.Xml.XmlNode AddstartBit(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "startBit", newValue.ToString());
			return null;
		}

		public void InsertstartBitAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "startBit", index, newValue.ToString());
		}

		/// <summary>
		/// Like ReplaceaddrAt, this skips the IsNull check.
		/// </summary>
		public void ReplacestartBitAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "startBit", index, newValue.ToString());
		}
		#endregion

		#endregion

		#endregion

		#region Constructors and Factories

		public registerType(XmlDocument doc) : base (doc) { SetCollectionParents(); }
		public registerType(XmlNode node) : base (node) { SetCollectionParents(); }
		public registerType(Dalnezo.Xml.Node node) : base (node) { SetCollectionParents(); }
		/// <summary>
		/// Replaces all four collections with fresh instances before wiring them. The other three
		/// constructors keep the instances from the field initializers.
		/// </summary>
		public registerType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{ Myaddrs = new addrCollection(); Mymasks = new maskCollection(); Mylsbs = new lsbCollection(); MystartBits = new startBitCollection(); SetCollectionParents(); }

		#endregion

		#region AdjustPrefix

		/// <summary>
		/// Handles the four names in separate passes, passing false for these attribute nodes. No
		/// recursion follows, because attribute values are plain text with no child structure.
		/// </summary>
		public override void AdjustPrefix()
		{
			XmlNode curNode;
			for (curNode = GetDomFirstChild( NodeType.Attribute, "", "addr" ); curNode != null; curNode = GetDomNextChild( NodeType.Attribute, "", "addr", curNode ))
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild( NodeType.Attribute, "", "mask" ); curNode != null; curNode = GetDomNextChild( NodeType.Attribute, "", "mask", curNode ))
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild( NodeType.Attribute, "", "lsb" ); curNode != null; curNode = GetDomNextChild( NodeType.Attribute, "", "lsb", curNode ))
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild( NodeType.Attribute, "", "startBit" ); curNode != null; curNode = GetDomNextChild( NodeType.Attribute, "", "startBit", curNode ))
				InternalAdjustPrefix(curNode, false);
		}
		#endregion

		#region SetXsiType
		/// <summary>
		/// The cast requires the wrapped node to be an element. The xsi:type attribute is set in
		/// the XML Schema instance namespace to "register".
		/// </summary>
		public void SetXsiType()
		{
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "register");
		}
		#endregion

		#region Collections

		/// <summary>
		/// Holds only a back-reference to the parent. Each GetEnumerator call returns a new
		/// enumerator, so separate foreach loops over Myaddrs do not share a position.
		/// </summary>
		public class addrCollection : IEnumerable
		{
			private registerType parent;
			public registerType Parent { set { parent = value; } }
			public addrEnumerator GetEnumerator() { return new addrEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		}

		/// <summary>
		/// nIndex starts at -1, so the first MoveNext moves to index 0. Because addrCount is 0 or
		/// 1, at most one item is yielded.
		/// </summary>
		public class addrEnumerator : IEnumerator
		{
			int nIndex;
			registerType parent;
			public addrEnumerator(registerType par)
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
				return(nIndex < parent.addrCount);
			}
			/// <summary>
			/// Reads the attribute again through GetaddrAt, so the value reflects any change made
			/// since MoveNext.
			/// </summary>
			public SchemaInt Current
			{
				get
				{
					return(parent.GetaddrAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get { return(Current);}
			}
		}
		/// <summary>
		/// Same shape as addrCollection, bound to mask.
		/// </summary>
		public class maskCollection : IEnumerable
		{
			private registerType parent;
			public registerType Parent { set { parent = value; } }
			public maskEnumerator GetEnumerator() { return new maskEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		}

		public class maskEnumerator : IEnumerator
		{
			int nIndex;
			registerType parent;
			public maskEnumerator(registerType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{ 
				nIndex = -1;
			}
			/// <summary>
			/// Re-reads maskCount on every step, so a mask removed mid-walk ends the loop early.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.maskCount);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.GetmaskAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get { return(Current);}
			}
		}
		public class lsbCollection : IEnumerable
		{
			private registerType parent;
			public registerType Parent { set { parent = value; } }
			public lsbEnumerator GetEnumerator() { return new lsbEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		}

		/// <summary>
		/// Same single-item enumerator pattern as addr, reading through GetlsbAt.
		/// </summary>
		public class lsbEnumerator : IEnumerator
		{
			int nIndex;
			registerType parent;
			public lsbEnumerator(registerType par)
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
				return(nIndex < parent.lsbCount);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.GetlsbAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get { return(Current);}
			}
		}
		public class startBitCollection : IEnumerable
		{
			private registerType parent;
			public registerType Parent { set { parent = value; } }
			public startBitEnumerator GetEnumerator() { return new startBitEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

		}

		/// <summary>
		/// Enumerates startBit the same way, with a count re-read on every step.
		/// </summary>
		public class startBitEnumerator : IEnumerator
		{
			int nIndex;
			registerType parent;
			public startBitEnumerator(registerType par)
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
				return(nIndex < parent.startBitCount);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.GetstartBitAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get { return(Current);}
			}
		}
		
		/// <summary>
		/// The field initializers run before any constructor body, so these fields are never null.
		/// They have no parent until SetCollectionParents runs.
		/// </summary>
		public addrCollection Myaddrs = new addrCollection();
		public maskCollection Mymasks = new maskCollection();
		public lsbCollection Mylsbs = new lsbCollection();
		public startBitCollection MystartBits = new startBitCollection();

		/// <summary>
		/// Every constructor calls this method. An unwired collection would give its enumerator a
		/// null parent, and MoveNext would then throw NullReferenceException.
		/// </summary>
		void SetCollectionParents()
		{

			Myaddrs.Parent = this;
			Mymasks.Parent = this;
			Mylsbs.Parent = this;
			MystartBits.Parent = this;
		}
		#endregion
	}

}
