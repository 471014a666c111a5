/*
 * Wraps one XML DOM node as an option entry, reading and writing a "value" attribute as SchemaInt
 * and "shortDescription" and "longDescription" child elements as SchemaString. Each of the three
 * members gets the same family of accessors: static min and max counts, a live count and presence
 * test, indexed get, cursor walking, and remove, add, insert and replace, all passing the empty
 * namespace to the inherited DOM helpers. Three nested collection and enumerator pairs let foreach
 * walk each member by index. Every constructor ends by calling SetCollectionParents, which links
 * those collections to this instance so their enumerators can reach the DOM.
 */
using System;
using System.Collections;
using System.Xml;
using Dalnezo.Xml;
using Dalnezo.Types;

namespace ChipConfiguration
{

	public class optionType : Dalnezo.Xml.Node
	{
		#region Forward constructors

		/// <summary>
		/// Field initializers create the three collections before this body runs, so linking them
		/// here is what gives their enumerators a non-null parent.
		/// </summary>
		public optionType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		
		public optionType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		
		public optionType(Dalnezo.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Assigns fresh collection objects and only then links them; reversing these steps would
		/// leave the new instances without a parent.
		/// </summary>
		public optionType(Dalnezo.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			Myvalue2s = new value2Collection();
			MyshortDescriptions = new shortDescriptionCollection();
			MylongDescriptions = new longDescriptionCollection();
			SetCollectionParents();
		}

		#endregion // Forward constructors

		/// <summary>
		/// Passes the value attribute and every shortDescription and longDescription element to
		/// InternalAdjustPrefix, with false for the attribute and true for the elements.
		/// </summary>
		public override void AdjustPrefix()
		{
			{
				// Each loop steps with GetDomNextChild from the current node until it returns
				// null.
				for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "value"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "value", DOMNode))
					InternalAdjustPrefix(DOMNode, false);
			}
			{
				for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "shortDescription"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "shortDescription", DOMNode))
					InternalAdjustPrefix(DOMNode, true);
			}
			{
				for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "longDescription"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "longDescription", DOMNode))
					InternalAdjustPrefix(DOMNode, true);
			}
		}
		
		/// <summary>
		/// Writes type="option" in the XML Schema instance namespace; the cast requires the wrapped
		/// node to be an element.
		/// </summary>
		public void SetXsiType()
		{
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "option");
		}
		
		
		#region value2 accessor methods
		
		/// <summary>
		/// The min and max of 1 mark the value attribute as required and single; they are
		/// constants, and Addvalue2 and Insertvalue2At do not consult them.
		/// </summary>
		public static int Getvalue2MinCount()
		{
			return 1;
		}
		
		public static int value2MinCount
		{
			get
			{
				return 1;
			}
		}
		
		public static int Getvalue2MaxCount()
		{
			return 1;
		}
		
		public static int value2MaxCount
		{
			get
			{
				return 1;
			}
		}
		
		/// <summary>
		/// Counts from the DOM on every call, so the result reflects edits made since the previous
		/// call.
		/// </summary>
		public int Getvalue2Count()
		{
			return DomChildCount(NodeType.Attribute, "", "value");
		}
		
		public int value2Count
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "value");
			}
		}
		
		public bool Hasvalue2()
		{
			return HasDomChild(NodeType.Attribute, "", "value");
		}
		
		/// <summary>
		/// The new SchemaInt is not attached to the DOM until it is passed to Addvalue2,
		/// Insertvalue2At or Replacevalue2At.
		/// </summary>
		public SchemaInt Newvalue2()
		{
			return new SchemaInt();
		}

		/// <summary>
		/// Takes the attribute's text at the index and builds a SchemaInt from that string.
		/// </summary>
		public SchemaInt Getvalue2At(int index)
		{
			return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "value", index)));
		}
		
		/// <summary>
		/// Cursor walking avoids indexes: start here, read with Getvalue2ValueAtCursor, then step
		/// with GetAdvancedvalue2Cursor until it returns null.
		/// </summary>
		public XmlNode GetStartingvalue2Cursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "value");
		}

		public XmlNode GetAdvancedvalue2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "value", curNode);
		}

		/// <summary>
		/// A null cursor means the walk ran past the last match, so this throws instead of building
		/// a value. The attribute's text comes from Value.
		/// </summary>
		public SchemaInt Getvalue2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new SchemaInt(curNode.Value);
		}

		/// <summary>
		/// Getvalue2 and the value2 property both read index 0, the only slot the max count of 1
		/// allows.
		/// </summary>
		public SchemaInt Getvalue2()
		{
			return Getvalue2At(0);
		}
		
		public SchemaInt value2
		{
			get
			{
				return Getvalue2At(0);
			}
		}
		
		public void Removevalue2At(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "value", index);
		}
		
		public void Removevalue2()
		{
			Removevalue2At(0);
		}

		/// <summary>
		/// A null SchemaInt is skipped and null is returned, so no attribute is written. Otherwise
		/// the value's ToString text becomes the attribute, and the new node is returned.
		/// </summary>
		public XmlNode Addvalue2(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "value", newValue.ToString());
			return null;
		}

		/// <summary>
		/// As in Addvalue2, a null value is ignored, but nothing is returned to show that.
		/// </summary>
		public void Insertvalue2At(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "value", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike add and insert, replace has no null check and writes newValue.ToString() as
		/// given.
		/// </summary>
		public void Replacevalue2At(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "value", index, newValue.ToString());
		}

		#endregion // value2 accessor methods
		
		#region shortDescription accessor methods
		
		/// <summary>
		/// shortDescription also has a min and max of 1: one required child element.
		/// </summary>
		public static int GetshortDescriptionMinCount()
		{
			return 1;
		}
		
		public static int shortDescriptionMinCount
		{
			get
			{
				return 1;
			}
		}
		
		public static int GetshortDescriptionMaxCount()
		{
			return 1;
		}
		
		public static int shortDescriptionMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		public int GetshortDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "", "shortDescription");
		}
		
		public int shortDescriptionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "", "shortDescription");
			}
		}
		
		public bool HasshortDescription()
		{
			return HasDomChild(NodeType.Element, "", "shortDescription");
		}
		
		public SchemaString NewshortDescription()
		{
			return new SchemaString();
		}

		public SchemaString GetshortDescriptionAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "", "shortDescription", index)));
		}
		
		public XmlNode GetStartingshortDescriptionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "", "shortDescription");
		}

		public XmlNode GetAdvancedshortDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "", "shortDescription", curNode);
		}

		/// <summary>
		/// Elements are read through InnerText, which joins all descendant text, whereas the
		/// attribute cursor reader uses Value.
		/// </summary>
		public SchemaString GetshortDescriptionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		public SchemaString GetshortDescription()
		{
			return GetshortDescriptionAt(0);
		}
		
		public SchemaString shortDescription
		{
			get
			{
				return GetshortDescriptionAt(0);
			}
		}
		
		public void RemoveshortDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "", "shortDescription", index);
		}
		
		public void RemoveshortDescription()
		{
			RemoveshortDescriptionAt(0);
		}

		/// <summary>
		/// Null values are skipped and null is returned, the same as in Addvalue2.
		/// </summary>
		public XmlNode AddshortDescription(SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "", "shortDescription", newValue.ToString());
			return null;
		}

		public void InsertshortDescriptionAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "", "shortDescription", index, newValue.ToString());
		}

		public void ReplaceshortDescriptionAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "", "shortDescription", index, newValue.ToString());
		}

		#endregion // shortDescription accessor methods
		
		#region longDescription accessor methods
		
		/// <summary>
		/// A min of 0 makes longDescription optional; the max stays 1.
		/// </summary>
		public static int GetlongDescriptionMinCount()
		{
			return 0;
		}
		
		public static int longDescriptionMinCount
		{
			get
			{
				return 0;
			}
		}
		
		public static int GetlongDescriptionMaxCount()
		{
			return 1;
		}
		
		public static int longDescriptionMaxCount
		{
			get
			{
				return 1;
			}
		}
		
		public int GetlongDescriptionCount()
		{
			return DomChildCount(NodeType.Element, "", "longDescription");
		}
		
		public int longDescriptionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "", "longDescription");
			}
		}
		
		public bool HaslongDescription()
		{
			return HasDomChild(NodeType.Element, "", "longDescription");
		}
		
		public SchemaString NewlongDescription()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Because the element may be absent, HaslongDescription is the test for whether index 0
		/// exists.
		/// </summary>
		public SchemaString GetlongDescriptionAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "", "longDescription", index)));
		}
		
		public XmlNode GetStartinglongDescriptionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "", "longDescription");
		}

		public XmlNode GetAdvancedlongDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "", "longDescription", curNode);
		}

		public SchemaString GetlongDescriptionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new Dalnezo.Xml.XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		public SchemaString GetlongDescription()
		{
			return GetlongDescriptionAt(0);
		}
		
		public SchemaString longDescription
		{
			get
			{
				return GetlongDescriptionAt(0);
			}
		}
		
		public void RemovelongDescriptionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "", "longDescription", index);
		}
		
		public void RemovelongDescription()
		{
			RemovelongDescriptionAt(0);
		}

		public XmlNode AddlongDescription(SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "", "longDescription", newValue.ToString());
			return null;
		}

		public void InsertlongDescriptionAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "", "longDescription", index, newValue.ToString());
		}

		public void ReplacelongDescriptionAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "", "longDescription", index, newValue.ToString());
		}

		#endregion // longDescription accessor methods

		#region value2 collection
		
		/// <summary>
		/// Holds only the parent and creates a new enumerator for each foreach, so it keeps no copy
		/// of the data.
		/// </summary>
		public class value2Collection : IEnumerable
		{
			optionType parent;
			public optionType Parent
			{
				set
				{
					parent = value;
				}
			}

			public value2Enumerator GetEnumerator() {
				return new value2Enumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Starts at -1, and each MoveNext increments the index before comparing it with the
		/// parent's live count. For example, with one value the first MoveNext gives 0 &lt; 1,
		/// true, and the second gives 1 &lt; 1, false.
		/// </summary>
		public class value2Enumerator : IEnumerator{
			int nIndex;
			optionType parent;
			public value2Enumerator(optionType par) 
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			public bool MoveNext() {				
				nIndex++;
				return(nIndex < parent.value2Count);
			}	
			/// <summary>
			/// Each access reads from the DOM, so a removal during iteration shifts which items are
			/// seen.
			/// </summary>
			public SchemaInt Current
			{
				get
				{	
					return(parent.Getvalue2At(nIndex));
				}
			}
			object IEnumerator.Current {
				get { return(Current);}
			}

		}

		/// <summary>
		/// Public field; the constructors link it to this instance through SetCollectionParents.
		/// </summary>
		public value2Collection Myvalue2s = new value2Collection();

		#endregion // value2 collection
		
		#region shortDescription collection
		
		/// <summary>
		/// Same pattern as value2Collection, applied to shortDescription elements.
		/// </summary>
		public class shortDescriptionCollection : IEnumerable
		{
			optionType parent;
			public optionType Parent
			{
				set
				{
					parent = value;
				}
			}

			public shortDescriptionEnumerator GetEnumerator() {
				return new shortDescriptionEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		public class shortDescriptionEnumerator : IEnumerator{
			int nIndex;
			optionType parent;
			public shortDescriptionEnumerator(optionType par) 
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares against shortDescriptionCount, which is re-read from the DOM on every step.
			/// </summary>
			public bool MoveNext() {				
				nIndex++;
				return(nIndex < parent.shortDescriptionCount);
			}	
			public SchemaString Current
			{
				get
				{	
					return(parent.GetshortDescriptionAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get { return(Current);}
			}

		}

		public shortDescriptionCollection MyshortDescriptions = new shortDescriptionCollection();

		#endregion // shortDescription collection
		
		#region longDescription collection
		
		public class longDescriptionCollection : IEnumerable
		{
			optionType parent;
			public optionType Parent
			{
				set
				{
					parent = value;
				}
			}

			public longDescriptionEnumerator GetEnumerator() {
				return new longDescriptionEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
		}

		/// <summary>
		/// When no longDescription exists, the count is 0, so the first MoveNext returns false and
		/// a foreach never reads Current.
		/// </summary>
		public class longDescriptionEnumerator : IEnumerator{
			int nIndex;
			optionType parent;
			public longDescriptionEnumerator(optionType par) 
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() 
			{
				nIndex = -1;
			}
			public bool MoveNext() {				
				nIndex++;
				return(nIndex < parent.longDescriptionCount);
			}	
			public SchemaString Current
			{
				get
				{	
					return(parent.GetlongDescriptionAt(nIndex));
				}
			}
			object IEnumerator.Current {
				get { return(Current);}
			}

		}

		public longDescriptionCollection MylongDescriptions = new longDescriptionCollection();

		#endregion // longDescription collection
		
		#region Collection setup

		/// <summary>
		/// Must run after the collection fields hold their final instances, which is why each
		/// constructor calls it last.
		/// </summary>
		private void SetCollectionParents()
		{
			Myvalue2s.Parent = this;
			MyshortDescriptions.Parent = this;
			MylongDescriptions.Parent = this;
		}

		#endregion // Collection setup
	}
}
