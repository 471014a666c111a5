/*
 * Wraps the DOM of a chip-configuration XML document in typed accessor classes: chipConfigType
 * holds one or more group elements, each groupType holds a required chip attribute plus optional
 * regMap and pinOut elements, and optionInformationType holds any number of option elements. The
 * wrappers keep no copies of child data; each getter calls a base-class DOM helper and wraps the
 * matching node in a new object. Each child kind can be reached by index, by cursor or through an
 * enumerator, and the enumerators re-read the live child count on every step. numberOfBitsType is
 * a long value that rejects anything below 1.
 */
using System;
using System.Xml;
using System.Runtime.InteropServices;
using Dalnezo.Types;

namespace ChipConfiguration
{
#region XML Schema Complex Types
/// <summary>
/// Typed view over a root element whose children are unprefixed group elements; every accessor
/// looks children up by empty namespace and local name "group".
/// </summary>
public class chipConfigType : Dalnezo.Xml.Node
{
	#region Forward constructors
	/// <summary>
	/// Every constructor ends with SetCollectionParents so Mygroups enumerates this node; the
	/// four-argument form also replaces Mygroups with a fresh collection before parenting it.
	/// </summary>
	public chipConfigType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
	public chipConfigType(XmlNode node) : base(node) { SetCollectionParents(); }
	public chipConfigType(Dalnezo.Xml.Node node) : base(node) { SetCollectionParents(); }
	public chipConfigType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { Mygroups = new groupCollection(); SetCollectionParents(); }
	#endregion // Forward constructors

	public override void AdjustPrefix()
	{
		{
			// Walks every group child in document order, adjusts its prefix, then wraps it as
			// groupType so the same adjustment reaches that group's regMap and pinOut descendants.
			for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "group"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "group", DOMNode))
			{
				InternalAdjustPrefix(DOMNode, true);
				
				var tmp = new groupType(DOMNode);
				tmp.AdjustPrefix();
			}
		};
	}

	public void SetXsiType()
	{
		// The cast throws InvalidCastException if the wrapped node is not an element; the
		// attribute is written in the XML Schema instance namespace with the value "chipConfig".
		XmlElement DOMNode = (XmlElement)domNode;
		DOMNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "chipConfig");
	}


	#region group accessor methods
	/// <summary>
	/// Schema bounds of one to unbounded, exposed as statics; the add, insert and remove methods
	/// below do not consult them.
	/// </summary>
	public static int GetgroupMinCount() { return 1; }
	public static int groupMinCount { get { return 1; } }
	
	public static int GetgroupMaxCount() { return int.MaxValue; }
	public static int groupMaxCount { get { return int.MaxValue; } }
	
	/// <summary>
	/// Counted from the DOM on each call, so the result follows any insert or remove made through
	/// this object or directly on the XmlNode.
	/// </summary>
	public int GetgroupCount() { return DomChildCount(NodeType.Element, "", "group"); }
	public int groupCount { get { return DomChildCount(NodeType.Element, "", "group"); } }
	
	public bool Hasgroup() { return HasDomChild(NodeType.Element, "", "group"); }
	
	/// <summary>
	/// CreateElement makes an element owned by the same document but not attached to it; it appears
	/// in the tree only once passed to Addgroup, InsertgroupAt or ReplacegroupAt.
	/// </summary>
	public groupType Newgroup() { return new groupType(domNode.OwnerDocument.CreateElement("group", "")); }
	
	public groupType GetgroupAt(int index)
	{
		// Each call builds a new groupType over the indexed child, so two calls for the same index
		// return distinct wrappers of one node.
		return new groupType(GetDomChildAt(NodeType.Element, "", "group", index));
	}

	/// <summary>
	/// Cursor protocol: start with GetStartinggroupCursor, advance with GetAdvancedgroupCursor, and
	/// stop when the cursor is null.
	/// </summary>
	public XmlNode GetStartinggroupCursor() { return GetDomFirstChild(NodeType.Element, "", "group"); }
	public XmlNode GetAdvancedgroupCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "", "group", curNode); }
	public groupType GetgroupValueAtCursor(XmlNode curNode)
	{
		// A null cursor marks the end of the walk, so reading a value there throws "Out of range"
		// instead of wrapping nothing.
		if (curNode == null) throw new Dalnezo.Xml.XmlException("Out of range");
		return new groupType(curNode);
	}

	/// <summary>
	/// Shortcut for the first group, matching the schema minimum of one.
	/// </summary>
	public groupType Getgroup()
	{
		return GetgroupAt(0);
	}

	public groupType group
	{
		get
		{
			return GetgroupAt(0);
		}
	}
	
	public void RemovegroupAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "", "group", index);
	}
	
	/// <summary>
	/// Always removes index 0 because the remaining groups shift down after each removal; with
	/// three groups it removes index 0 three times and stops when Hasgroup turns false.
	/// </summary>
	public void Removegroup()
	{
		while (Hasgroup())
			RemovegroupAt(0);
	}

	/// <summary>
	/// Appends after any existing groups and hands back the DOM node returned by the helper.
	/// </summary>
	public XmlNode Addgroup(groupType newValue)
	{
		return AppendDomElement("", "group", newValue);
	}
	
	public void InsertgroupAt(groupType newValue, int index)
	{
		InsertDomElementAt("", "group", index, newValue);	
	}
	
	public void ReplacegroupAt(groupType newValue, int index)
	{
		ReplaceDomElementAt("", "group", index, newValue);
	}
	#endregion // group accessor methods

	#region Collections

	/// <summary>
	/// Holds only a parent reference; each GetEnumerator call makes an independent enumerator, and
	/// the parent must be set first or MoveNext dereferences null.
	/// </summary>
	public class groupCollection : System.Collections.IEnumerable
	{
		private chipConfigType parent;
		public chipConfigType Parent { set { parent = value; } }
		
		public groupEnumerator GetEnumerator()
		{
			return new groupEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
		{ 
			return GetEnumerator();
		}		
	}
	
	public class groupEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private chipConfigType parent;
		public groupEnumerator(chipConfigType par)
		{
			parent = par;
			nIndex = -1;
		}
		public void Reset()
		{ 
			nIndex = -1;
		}
		/// <summary>
		/// Starting from -1, the first call moves to 0; with two groups the calls return true,
		/// true, then false at index 2.
		/// </summary>
		public bool MoveNext() 
		{
			nIndex++;
			return(nIndex < parent.groupCount);
		}
		public groupType Current 
		{
			get
			{
				// No stored copy: each read wraps the child at the current index afresh, so
				// removing a group mid-loop shifts which node later indexes reach.
				return(parent.GetgroupAt(nIndex));
			}
		}
		object System.Collections.IEnumerator.Current 
		{
			get
			{
				return(Current);
			}
		}
	}

	#endregion
	
	#region Collection members

	/// <summary>
	/// Field initializers run before the constructor body, so the collection exists when
	/// SetCollectionParents assigns its parent.
	/// </summary>
	public groupCollection Mygroups = new groupCollection();
	
	private void SetCollectionParents()
	{
		Mygroups.Parent = this;
	}
	#endregion
}


/// <summary>
/// Document wrapper for this schema; its only addition is the namespace declaration below.
/// </summary>
public class ChipConfigurationDoc : Dalnezo.Xml.Document
{
	#region Declare namespaces
	protected override void DeclareNamespaces(Dalnezo.Xml.Node node)
	{
		// Binds the reserved xml prefix to the W3C XML namespace on the given node.
		DeclareNamespace(node, "xml", "http://www.w3.org/XML/1998/namespace");
	}
  #endregion

}


/// <summary>
/// Typed view over one group element: a single chip attribute and at most one regMap and one pinOut
/// child element.
/// </summary>
public class groupType : Dalnezo.Xml.Node
{
	#region Forward constructors
	public groupType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
	public groupType(XmlNode node) : base(node) { SetCollectionParents(); }
	public groupType(Dalnezo.Xml.Node node) : base(node) { SetCollectionParents(); }
	/// <summary>
	/// As in chipConfigType, the four-argument form replaces all three collections before
	/// SetCollectionParents points them at this node.
	/// </summary>
	public groupType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { Mychips = new chipCollection(); MyregMaps = new regMapCollection(); MypinOuts = new pinOutCollection(); SetCollectionParents(); }
	#endregion // Forward constructors

	public override void AdjustPrefix()
	{
		{
			// The chip attribute gets InternalAdjustPrefix with false while elements get true;
			// only the regMap and pinOut elements are then wrapped and adjusted recursively.
			for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "chip"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "chip", DOMNode))
			{
				InternalAdjustPrefix(DOMNode, false);
			}
			for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "regMap"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "regMap", DOMNode))
			{
				InternalAdjustPrefix(DOMNode, true);
				
				var tmp = new regMapType(DOMNode);
				tmp.AdjustPrefix();
			}
			for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "pinOut"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "pinOut", DOMNode))
			{
				InternalAdjustPrefix(DOMNode, true);
				
				var tmp = new pinOutType(DOMNode);
				tmp.AdjustPrefix();
			}
		};
	}

	public void SetXsiType()
	{
		// Marks this element with xsi:type "group"; throws InvalidCastException if the wrapped
		// node is not an element.
		XmlElement DOMNode = (XmlElement)domNode;
		DOMNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "group");
	}


	#region chip accessor methods
	/// <summary>
	/// chip is required and single: both bounds are 1.
	/// </summary>
	public static int GetchipMinCount() { return 1; }
	public static int chipMinCount { get { return 1; } }
	
	public static int GetchipMaxCount() { return 1; }
	public static int chipMaxCount { get { return 1; } }
	
	/// <summary>
	/// chip is an attribute, and XML allows one attribute per name on an element, so this count is
	/// 0 or 1.
	/// </summary>
	public int GetchipCount() { return DomChildCount(NodeType.Attribute, "", "chip"); }
	public int chipCount { get { return DomChildCount(NodeType.Attribute, "", "chip"); } }
	
	public bool Haschip() { return HasDomChild(NodeType.Attribute, "", "chip"); }
	
	/// <summary>
	/// Returns an empty SchemaString that is not tied to the DOM; it is written only through
	/// Addchip, InsertchipAt or ReplacechipAt.
	/// </summary>
	public SchemaString Newchip() { return new SchemaString(); }
	
	public SchemaString GetchipAt(int index)
	{
		// Reads the attribute's text through GetDomNodeValue and wraps it, so the result is a
		// value, not a live link to the attribute.
		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "chip", index)));
	}

	public XmlNode GetStartingchipCursor() { return GetDomFirstChild(NodeType.Attribute, "", "chip"); }
	public XmlNode GetAdvancedchipCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "chip", curNode); }
	public SchemaString GetchipValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new Dalnezo.Xml.XmlException("Out of range");
		// Takes the value straight from the cursor node rather than through GetDomNodeValue as
		// GetchipAt does.
		return new SchemaString(curNode.Value);
	}

	public SchemaString Getchip()
	{
		return GetchipAt(0);
	}

	public SchemaString chip
	{
		get
		{
			return GetchipAt(0);
		}
	}
	
	public void RemovechipAt(int index)
	{
		RemoveDomChildAt(NodeType.Attribute, "", "chip", index);
	}
	
	public void Removechip()
	{
		// Removes only index 0; since the attribute can occur at most once, that clears it.
		RemovechipAt(0);
	}

	public XmlNode Addchip(SchemaString newValue)
	{
		// A null SchemaString adds nothing and yields null instead of a node.
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Attribute, "", "chip", newValue.ToString());
		else
			return null;
	}
	
	public void InsertchipAt(SchemaString newValue, int index)
	{
		// A null value makes this call do nothing.
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Attribute, "", "chip", index, newValue.ToString());	
	}
	
	public void ReplacechipAt(SchemaString newValue, int index)
	{
		// Writes newValue.ToString() with no IsNull check, unlike Addchip and InsertchipAt.
		ReplaceDomChildAt(NodeType.Attribute, "", "chip", index, newValue.ToString());
	}
	#endregion // chip accessor methods

	#region regMap accessor methods
	/// <summary>
	/// regMap is optional and single: zero or one occurrence.
	/// </summary>
	public static int GetregMapMinCount() { return 0; }
	public static int regMapMinCount { get { return 0; } }
	
	public static int GetregMapMaxCount() { return 1; }
	public static int regMapMaxCount { get { return 1; } }
	
	public int GetregMapCount() { return DomChildCount(NodeType.Element, "", "regMap"); }
	public int regMapCount { get { return DomChildCount(NodeType.Element, "", "regMap"); } }
	
	public bool HasregMap() { return HasDomChild(NodeType.Element, "", "regMap"); }
	
	/// <summary>
	/// Detached element in the owning document, attached only by AddregMap, InsertregMapAt or
	/// ReplaceregMapAt.
	/// </summary>
	public regMapType NewregMap() { return new regMapType(domNode.OwnerDocument.CreateElement("regMap", "")); }
	
	public regMapType GetregMapAt(int index)
	{
		return new regMapType(GetDomChildAt(NodeType.Element, "", "regMap", index));
	}

	public XmlNode GetStartingregMapCursor() { return GetDomFirstChild(NodeType.Element, "", "regMap"); }
	public XmlNode GetAdvancedregMapCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "", "regMap", curNode); }
	public regMapType GetregMapValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new Dalnezo.Xml.XmlException("Out of range");
		return new regMapType(curNode);
	}

	public regMapType GetregMap()
	{
		return GetregMapAt(0);
	}

	public regMapType regMap
	{
		get
		{
			return GetregMapAt(0);
		}
	}
	
	public void RemoveregMapAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "", "regMap", index);
	}
	
	public void RemoveregMap()
	{
		// Removes only the first regMap rather than looping like Removegroup; with the schema
		// maximum of one, that empties it.
		RemoveregMapAt(0);
	}

	public XmlNode AddregMap(regMapType newValue)
	{
		// Appends regardless of regMapMaxCount, so calling it twice leaves two regMap children.
		return AppendDomElement("", "regMap", newValue);
	}
	
	public void InsertregMapAt(regMapType newValue, int index)
	{
		InsertDomElementAt("", "regMap", index, newValue);	
	}
	
	public void ReplaceregMapAt(regMapType newValue, int index)
	{
		ReplaceDomElementAt("", "regMap", index, newValue);
	}
	#endregion // regMap accessor methods

	#region pinOut accessor methods
	/// <summary>
	/// pinOut has the same zero-or-one bounds as regMap.
	/// </summary>
	public static int GetpinOutMinCount() { return 0; }
	public static int pinOutMinCount { get { return 0; } }
	
	public static int GetpinOutMaxCount() { return 1; }
	public static int pinOutMaxCount { get { return 1; } }
	
	public int GetpinOutCount() { return DomChildCount(NodeType.Element, "", "pinOut"); }
	public int pinOutCount { get { return DomChildCount(NodeType.Element, "", "pinOut"); } }
	
	public bool HaspinOut() { return HasDomChild(NodeType.Element, "", "pinOut"); }
	
	/// <summary>
	/// Detached element in the owning document, attached only by AddpinOut, InsertpinOutAt or
	/// ReplacepinOutAt.
	/// </summary>
	public pinOutType NewpinOut() { return new pinOutType(domNode.OwnerDocument.CreateElement("pinOut", "")); }
	
	public pinOutType GetpinOutAt(int index)
	{
		return new pinOutType(GetDomChildAt(NodeType.Element, "", "pinOut", index));
	}

	public XmlNode GetStartingpinOutCursor() { return GetDomFirstChild(NodeType.Element, "", "pinOut"); }
	public XmlNode GetAdvancedpinOutCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "", "pinOut", curNode); }
	public pinOutType GetpinOutValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new Dalnezo.Xml.XmlException("Out of range");
		return new pinOutType(curNode);
	}

	public pinOutType GetpinOut()
	{
		return GetpinOutAt(0);
	}

	public pinOutType pinOut
	{
		get
		{
			return GetpinOutAt(0);
		}
	}
	
	public void RemovepinOutAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "", "pinOut", index);
	}
	
	public void RemovepinOut()
	{
		// Removes only the first pinOut; with at most one allowed, that empties it.
		RemovepinOutAt(0);
	}

	public XmlNode AddpinOut(pinOutType newValue)
	{
		return AppendDomElement("", "pinOut", newValue);
	}
	
	public void InsertpinOutAt(pinOutType newValue, int index)
	{
		InsertDomElementAt("", "pinOut", index, newValue);	
	}
	
	public void ReplacepinOutAt(pinOutType newValue, int index)
	{
		ReplaceDomElementAt("", "pinOut", index, newValue);
	}
	#endregion // pinOut accessor methods

	#region Collections

	/// <summary>
	/// Enumerates the chip attribute values as SchemaString; with at most one attribute the loop
	/// runs zero or one time.
	/// </summary>
	public class chipCollection : System.Collections.IEnumerable
	{
		private groupType parent;
		public groupType Parent { set { parent = value; } }
		
		public chipEnumerator GetEnumerator()
		{
			return new chipEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
		{ 
			return GetEnumerator();
		}		
	}
	
	public class chipEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private groupType parent;
		public chipEnumerator(groupType par)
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
			nIndex++;
			// Compared against the live attribute count, so an absent chip ends the loop on the
			// first call.
			return(nIndex < parent.chipCount);
		}
		public SchemaString Current 
		{
			get
			{
				return(parent.GetchipAt(nIndex));
			}
		}
		object System.Collections.IEnumerator.Current 
		{
			get
			{
				return(Current);
			}
		}
	}

	/// <summary>
	/// Same pattern for regMap elements, producing regMapType wrappers.
	/// </summary>
	public class regMapCollection : System.Collections.IEnumerable
	{
		private groupType parent;
		public groupType Parent { set { parent = value; } }
		
		public regMapEnumerator GetEnumerator()
		{
			return new regMapEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
		{ 
			return GetEnumerator();
		}		
	}
	
	public class regMapEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private groupType parent;
		public regMapEnumerator(groupType par)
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
			nIndex++;
			// Live count of regMap children, re-read on every step.
			return(nIndex < parent.regMapCount);
		}
		public regMapType Current 
		{
			get
			{
				return(parent.GetregMapAt(nIndex));
			}
		}
		object System.Collections.IEnumerator.Current 
		{
			get
			{
				return(Current);
			}
		}
	}

	/// <summary>
	/// Same pattern for pinOut elements, producing pinOutType wrappers.
	/// </summary>
	public class pinOutCollection : System.Collections.IEnumerable
	{
		private groupType parent;
		public groupType Parent { set { parent = value; } }
		
		public pinOutEnumerator GetEnumerator()
		{
			return new pinOutEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
		{ 
			return GetEnumerator();
		}		
	}
	
	public class pinOutEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private groupType parent;
		public pinOutEnumerator(groupType par)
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
			nIndex++;
			// Live count of pinOut children, re-read on every step.
			return(nIndex < parent.pinOutCount);
		}
		public pinOutType Current 
		{
			get
			{
				return(parent.GetpinOutAt(nIndex));
			}
		}
		object System.Collections.IEnumerator.Current 
		{
			get
			{
				return(Current);
			}
		}
	}

	#endregion
	
	#region Collection members

	/// <summary>
	/// All three collections are created by initializers and parented by SetCollectionParents in
	/// every constructor.
	/// </summary>
	public chipCollection Mychips = new chipCollection();
	
	public regMapCollection MyregMaps = new regMapCollection();
	
	public pinOutCollection MypinOuts = new pinOutCollection();
	
	private void SetCollectionParents()
	{
		Mychips.Parent = this;
		MyregMaps.Parent = this;
		MypinOuts.Parent = this;
	}
	#endregion
}


#endregion // XML Schema types

#region XML Schema Simple Types
/// <summary>
/// Long-valued schema type whose only restriction is a minimum inclusive value of 1.
/// </summary>
public class numberOfBitsType : SchemaLong
{
	#region Constructors
	
	/// <summary>
	/// The parameterless form skips Validate, so the range check applies only to the two
	/// value-taking constructors.
	/// </summary>
	public numberOfBitsType() { }
	public numberOfBitsType(string newValue) : base(newValue) { Validate(); }
	public numberOfBitsType(Dalnezo.Types.SchemaLong newValue) : base(newValue) { Validate(); }
	#endregion

	public void Validate()
	{
	
		// With "0", CompareTo against 1 is negative and the constructor throws; "1" compares equal
		// and is accepted.
		if (CompareTo( GetMinInclusive() ) < 0)
			throw new Exception("Value of numberOfBits is out of range.");
	}

    /// <summary>
    /// Builds a new SchemaLong of 1 on each call.
    /// </summary>
    public Dalnezo.Types.SchemaLong GetMinInclusive() { return new Dalnezo.Types.SchemaLong("1"); }

}
/// <summary>
/// Typed view over an element holding any number of unprefixed option children.
/// </summary>
public class optionInformationType : Dalnezo.Xml.Node
{
	#region Forward constructors
	public optionInformationType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
	public optionInformationType(XmlNode node) : base(node) { SetCollectionParents(); }
	public optionInformationType(Dalnezo.Xml.Node node) : base(node) { SetCollectionParents(); }
	/// <summary>
	/// Replaces Myoptions with a fresh collection before SetCollectionParents points it at this
	/// node.
	/// </summary>
	public optionInformationType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { Myoptions = new optionCollection(); SetCollectionParents(); }
	#endregion // Forward constructors

	public override void AdjustPrefix()
	{
		{
			// Adjusts the prefix of every option element, then wraps each as optionType so its own
			// descendants are adjusted too.
			for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "option"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "option", DOMNode))
			{
				InternalAdjustPrefix(DOMNode, true);
				
				var tmp = new optionType(DOMNode);
				tmp.AdjustPrefix();
			}
		};
	}

	public void SetXsiType()
	{
		XmlElement DOMNode = (XmlElement)domNode;
		// Marks this element with xsi:type "optionInformation"; throws InvalidCastException if the
		// wrapped node is not an element.
		DOMNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "optionInformation");
	}


	#region option accessor methods
	/// <summary>
	/// Options may be absent entirely and have no upper bound.
	/// </summary>
	public static int GetoptionMinCount() { return 0; }
	public static int optionMinCount { get { return 0; } }
	
	public static int GetoptionMaxCount() { return int.MaxValue; }
	public static int optionMaxCount { get { return int.MaxValue; } }
	
	public int GetoptionCount() { return DomChildCount(NodeType.Element, "", "option"); }
	public int optionCount { get { return DomChildCount(NodeType.Element, "", "option"); } }
	
	public bool Hasoption() { return HasDomChild(NodeType.Element, "", "option"); }
	
	/// <summary>
	/// Detached option element in the owning document, attached only by Addoption, InsertoptionAt
	/// or ReplaceoptionAt.
	/// </summary>
	public optionType Newoption() { return new optionType(domNode.OwnerDocument.CreateElement("option", "")); }
	
	public optionType GetoptionAt(int index)
	{
		return new optionType(GetDomChildAt(NodeType.Element, "", "option", index));
	}

	public XmlNode GetStartingoptionCursor() { return GetDomFirstChild(NodeType.Element, "", "option"); }
	public XmlNode GetAdvancedoptionCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "", "option", curNode); }
	public optionType GetoptionValueAtCursor(XmlNode curNode)
	{
		if (curNode == null) throw new Dalnezo.Xml.XmlException("Out of range");
		return new optionType(curNode);
	}

	public optionType Getoption()
	{
		return GetoptionAt(0);
	}

	public optionType option
	{
		get
		{
			return GetoptionAt(0);
		}
	}
	
	public void RemoveoptionAt(int index)
	{
		RemoveDomChildAt(NodeType.Element, "", "option", index);
	}
	
	public void Removeoption()
	{
		// Loops on index 0 until none remain, since indexes shift down after each removal; with no
		// options the loop body never runs.
		while (Hasoption())
			RemoveoptionAt(0);
	}

	public XmlNode Addoption(optionType newValue)
	{
		return AppendDomElement("", "option", newValue);
	}
	
	public void InsertoptionAt(optionType newValue, int index)
	{
		InsertDomElementAt("", "option", index, newValue);	
	}
	
	public void ReplaceoptionAt(optionType newValue, int index)
	{
		ReplaceDomElementAt("", "option", index, newValue);
	}
	#endregion // option accessor methods

	#region Collections

	/// <summary>
	/// Holds only the parent; each enumeration starts a new optionEnumerator at index -1.
	/// </summary>
	public class optionCollection : System.Collections.IEnumerable
	{
		private optionInformationType parent;
		public optionInformationType Parent { set { parent = value; } }
		
		public optionEnumerator GetEnumerator()
		{
			return new optionEnumerator(parent);
		}
		
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
		{ 
			return GetEnumerator();
		}		
	}
	
	public class optionEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private optionInformationType parent;
		public optionEnumerator(optionInformationType par)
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
			nIndex++;
			// With zero options, the first MoveNext already returns false.
			return(nIndex < parent.optionCount);
		}
		public optionType Current 
		{
			get
			{
				return(parent.GetoptionAt(nIndex));
			}
		}
		object System.Collections.IEnumerator.Current 
		{
			get
			{
				return(Current);
			}
		}
	}

	#endregion
	
	#region Collection members

	/// <summary>
	/// Created by the initializer and parented by SetCollectionParents in every constructor.
	/// </summary>
	public optionCollection Myoptions = new optionCollection();
	
	private void SetCollectionParents()
	{
		Myoptions.Parent = this;
	}
	#endregion
}


#endregion // XML Schema types

} // namespace ChipConfiguration
