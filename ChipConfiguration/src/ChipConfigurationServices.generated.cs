/*
 * Wraps two XML element shapes as typed accessors over a live DOM node: pinOptionType reads and
 * writes its name, value and description attributes, and pinOutType manages a repeated list of
 * pinDescription child elements. Accessors go through the Dalnezo.Xml.Node base to the wrapped
 * node instead of caching, so counts and values reflect the DOM at the moment of each call. Each
 * class nests collection and enumerator pairs that index back into their owner, and each
 * constructor ends with SetCollectionParents, which must have run before any collection is
 * enumerated. AdjustPrefix walks the attributes or child elements each class handles and, for
 * pinOutType, recurses into every pinDescription.
 */
namespace ChipConfiguration
{
	/// <summary>
	/// Values live only in three attributes of the wrapped element; the instance itself holds
	/// nothing but the collections that enumerate them.
	/// </summary>
	public class pinOptionType : Dalnezo.Xml.Node
	{
		/// <summary>
		/// The first three constructors wrap an existing document or node and keep the collections
		/// built by the field initializers; SetCollectionParents then links those to this instance.
		/// </summary>
		public pinOptionType(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
		public pinOptionType(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
		public pinOptionType(Dalnezo.Xml.Node node) : base(node) { SetCollectionParents(); }
		/// <summary>
		/// Fresh collections replace the field-initialized ones before SetCollectionParents runs;
		/// with the order reversed, the new collections would have a null parent and their
		/// enumerators would fail on the first MoveNext when reading parent.nameCount.
		/// </summary>
		public pinOptionType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { Mynames = new pinOptionType.nameCollection(); Myvalue2s = new pinOptionType.value2Collection(); Mydescriptions = new pinOptionType.descriptionCollection(); SetCollectionParents(); }

		/// <summary>
		/// Passes false to InternalAdjustPrefix for these attributes, while pinOutType passes true
		/// for its child elements; there is no recursion here because attributes have no children.
		/// </summary>
		public override void AdjustPrefix()
		{
			for (System.Xml.XmlNode DOMNode = this.GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "name"); DOMNode != null; DOMNode = this.GetDomNextChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "name", DOMNode))
			   InternalAdjustPrefix(DOMNode, false);
			for (System.Xml.XmlNode DOMNode = this.GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "value"); DOMNode != null; DOMNode = this.GetDomNextChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "value", DOMNode))
			   InternalAdjustPrefix(DOMNode, false);
			for (System.Xml.XmlNode DOMNode = this.GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "description"); DOMNode != null; DOMNode = this.GetDomNextChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "description", DOMNode))
			   InternalAdjustPrefix(DOMNode, false);
		}
		
		/// <summary>
		/// The cast throws InvalidCastException if domNode is not an XmlElement. The attribute goes
		/// into the XML Schema instance namespace, and System.Xml chooses its prefix.
		/// </summary>
		public void SetXsiType()
		{
			System.Xml.XmlElement DOMElement = (System.Xml.XmlElement)domNode;
			DOMElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "pinOption");
		}
		
		/// <summary>
		/// Declared bounds of exactly one name; these constants are only reported, and the Add,
		/// Insert and Remove methods below do not consult them.
		/// </summary>
		static public int GetnameMinCount() { return 1; }
		static public int nameMinCount { get { return 1; } }
		static public int GetnameMaxCount() { return 1; }
		static public int nameMaxCount { get { return 1; } }
		/// <summary>
		/// Counts the live attributes on each call; an XML element cannot carry two attributes of
		/// the same name, so the result is 0 or 1.
		/// </summary>
		public int GetnameCount() { return DomChildCount(Dalnezo.Xml.Node.NodeType.Attribute, "", "name"); }
		public int nameCount { get { return DomChildCount(Dalnezo.Xml.Node.NodeType.Attribute, "", "name"); } }
		public bool Hasname() { return HasDomChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "name"); }
		public Dalnezo.Types.SchemaString Newname() { return new Dalnezo.Types.SchemaString(); }
		/// <summary>
		/// The SchemaString receives only the attribute's text, so it has no link back to the DOM;
		/// write changes back with ReplacenameAt.
		/// </summary>
		public Dalnezo.Types.SchemaString GetnameAt(int index) { return new Dalnezo.Types.SchemaString(Dalnezo.Xml.Node.GetDomNodeValue(GetDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "name", index))); }
		/// <summary>
		/// Cursor walk: start with GetStartingnameCursor, advance with GetAdvancednameCursor, stop
		/// on null. GetnameValueAtCursor throws on null, so test the cursor before reading it.
		/// </summary>
		public System.Xml.XmlNode GetStartingnameCursor() { return GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "name"); }
		public System.Xml.XmlNode GetAdvancednameCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "name", curNode); }
		/// <summary>
		/// Reads curNode.Value directly instead of going through GetDomNodeValue as GetnameAt does.
		/// </summary>
		public Dalnezo.Types.SchemaString GetnameValueAtCursor(System.Xml.XmlNode curNode)
		 {
		  if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		    return new Dalnezo.Types.SchemaString(curNode.Value); 
		 }
		public Dalnezo.Types.SchemaString Getname() { return GetnameAt(0); }
		public Dalnezo.Types.SchemaString name { get { return GetnameAt(0); } }
		public void RemovenameAt(int index) { RemoveDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "name", index); }
		public void Removename() { RemovenameAt(0); }
		/// <summary>
		/// A null SchemaString is dropped: nothing is appended and null is returned, so the return
		/// value tells the caller whether an attribute was written.
		/// </summary>
		public System.Xml.XmlNode Addname(Dalnezo.Types.SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "name", newValue.ToString());
			else return null;
		}

		/// <summary>
		/// Same null rule as Addname, but the skip is silent because the method returns nothing.
		/// </summary>
		public void InsertnameAt(Dalnezo.Types.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "name", index, newValue.ToString());
		}

		public void ReplacenameAt(Dalnezo.Types.SchemaString newValue, int index) { ReplaceDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "name", index, newValue.ToString()); }

		/// <summary>
		/// The value2 members all address the attribute literally named value; only the C# names
		/// carry the suffix. Reads wrap its text in SchemaInt rather than SchemaString.
		/// </summary>
		static public int Getvalue2MinCount() { return 1; }
		static public int value2MinCount { get { return 1; } }
		static public int Getvalue2MaxCount() { return 1; }
		static public int value2MaxCount { get { return 1; } }
		public int Getvalue2Count() { return DomChildCount(Dalnezo.Xml.Node.NodeType.Attribute, "", "value"); }
		public int value2Count { get { return DomChildCount(Dalnezo.Xml.Node.NodeType.Attribute, "", "value"); } }
		public bool Hasvalue2() { return HasDomChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "value"); }
		public Dalnezo.Types.SchemaInt Newvalue2() { return new Dalnezo.Types.SchemaInt(); }
		public Dalnezo.Types.SchemaInt Getvalue2At(int index) { return new Dalnezo.Types.SchemaInt(Dalnezo.Xml.Node.GetDomNodeValue(GetDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "value", index))); }
		public System.Xml.XmlNode GetStartingvalue2Cursor() { return GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "value"); }
		public System.Xml.XmlNode GetAdvancedvalue2Cursor(System.Xml.XmlNode curNode) { return GetDomNextChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "value", curNode); }
		public Dalnezo.Types.SchemaInt Getvalue2ValueAtCursor(System.Xml.XmlNode curNode)
		 {
		  if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		    return new Dalnezo.Types.SchemaInt(curNode.Value); 
		 }
		public Dalnezo.Types.SchemaInt Getvalue2() { return Getvalue2At(0); }
		public Dalnezo.Types.SchemaInt value2 { get { return Getvalue2At(0); } }
		public void Removevalue2At(int index) { RemoveDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "value", index); }
		public void Removevalue2() { Removevalue2At(0); }
		public System.Xml.XmlNode Addvalue2(Dalnezo.Types.SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "value", newValue.ToString());
			else return null;
		}

		public void Insertvalue2At(Dalnezo.Types.SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "value", index, newValue.ToString());
		}

		public void Replacevalue2At(Dalnezo.Types.SchemaInt newValue, int index) { ReplaceDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "value", index, newValue.ToString()); }

		/// <summary>
		/// description is optional, with 0 to 1 occurrences, so check Hasdescription before reading
		/// it through Getdescription or the description property.
		/// </summary>
		static public int GetdescriptionMinCount() { return 0; }
		static public int descriptionMinCount { get { return 0; } }
		static public int GetdescriptionMaxCount() { return 1; }
		static public int descriptionMaxCount { get { return 1; } }
		public int GetdescriptionCount() { return DomChildCount(Dalnezo.Xml.Node.NodeType.Attribute, "", "description"); }
		public int descriptionCount { get { return DomChildCount(Dalnezo.Xml.Node.NodeType.Attribute, "", "description"); } }
		public bool Hasdescription() { return HasDomChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "description"); }
		public Dalnezo.Types.SchemaString Newdescription() { return new Dalnezo.Types.SchemaString(); }
		public Dalnezo.Types.SchemaString GetdescriptionAt(int index) { return new Dalnezo.Types.SchemaString(Dalnezo.Xml.Node.GetDomNodeValue(GetDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "description", index))); }
		public System.Xml.XmlNode GetStartingdescriptionCursor() { return GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "description"); }
		public System.Xml.XmlNode GetAdvanceddescriptionCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "description", curNode); }
		public Dalnezo.Types.SchemaString GetdescriptionValueAtCursor(System.Xml.XmlNode curNode)
		 {
		  if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		    return new Dalnezo.Types.SchemaString(curNode.Value); 
		 }
		public Dalnezo.Types.SchemaString Getdescription() { return GetdescriptionAt(0); }
		public Dalnezo.Types.SchemaString description { get { return GetdescriptionAt(0); } }
		public void RemovedescriptionAt(int index) { RemoveDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "description", index); }
		public void Removedescription() { RemovedescriptionAt(0); }
		public System.Xml.XmlNode Adddescription(Dalnezo.Types.SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(Dalnezo.Xml.Node.NodeType.Attribute, "", "description", newValue.ToString());
			else return null;
		}

		public void InsertdescriptionAt(Dalnezo.Types.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "description", index, newValue.ToString());
		}

		public void ReplacedescriptionAt(Dalnezo.Types.SchemaString newValue, int index) { ReplaceDomChildAt(Dalnezo.Xml.Node.NodeType.Attribute, "", "description", index, newValue.ToString()); }

		/// <summary>
		/// Holds only a back-reference to its owner. Each GetEnumerator call returns a new
		/// nameEnumerator starting at -1, so foreach over Mynames can be repeated or nested.
		/// </summary>
		public class nameCollection : System.Collections.IEnumerable
		{
			private pinOptionType parent;
			public pinOptionType Parent { set { parent = value; } }
			public nameEnumerator GetEnumerator() { return new nameEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		public class nameEnumerator : System.Collections.IEnumerator
		{
			public nameEnumerator(pinOptionType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Increments before comparing against the live count, so the first call moves the
			/// index from -1 to 0. With one name attribute, the first call tests 0 &lt; 1 and
			/// returns true, and the second tests 1 &lt; 1 and returns false. The count is re-read
			/// each step, so removing the attribute mid-loop ends it early.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nameCount);
			}
			/// <summary>
			/// Fetches by index on every read, producing a new value object each time; reading
			/// before the first MoveNext or after Reset requests index -1.
			/// </summary>
			public Dalnezo.Types.SchemaString Current  { get { return(parent.GetnameAt(nIndex)); } }
			object System.Collections.IEnumerator.Current  { get { return(Current); } }

			private int nIndex;
			private pinOptionType parent;
		}

		/// <summary>
		/// This initializer runs before any constructor body; the four-argument constructor then
		/// swaps in a new instance.
		/// </summary>
		public pinOptionType.nameCollection Mynames = new pinOptionType.nameCollection();

		public class value2Collection : System.Collections.IEnumerable
		{
			private pinOptionType parent;
			public pinOptionType Parent { set { parent = value; } }
			public value2Enumerator GetEnumerator() { return new value2Enumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		public class value2Enumerator : System.Collections.IEnumerator
		{
			public value2Enumerator(pinOptionType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same pattern as nameEnumerator.MoveNext, bounded by the live count of value
			/// attributes.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.value2Count);
			}
			public Dalnezo.Types.SchemaInt Current  { get { return(parent.Getvalue2At(nIndex)); } }
			object System.Collections.IEnumerator.Current  { get { return(Current); } }

			private int nIndex;
			private pinOptionType parent;
		}

		public pinOptionType.value2Collection Myvalue2s = new pinOptionType.value2Collection();

		public class descriptionCollection : System.Collections.IEnumerable
		{
			private pinOptionType parent;
			public pinOptionType Parent { set { parent = value; } }
			public descriptionEnumerator GetEnumerator() { return new descriptionEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		public class descriptionEnumerator : System.Collections.IEnumerator
		{
			public descriptionEnumerator(pinOptionType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same pattern again; with no description attribute, the first call tests 0 &lt; 0 and
			/// the loop body never runs.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.descriptionCount);
			}
			public Dalnezo.Types.SchemaString Current  { get { return(parent.GetdescriptionAt(nIndex)); } }
			object System.Collections.IEnumerator.Current  { get { return(Current); } }

			private int nIndex;
			private pinOptionType parent;
		}

		public pinOptionType.descriptionCollection Mydescriptions = new pinOptionType.descriptionCollection();

		/// <summary>
		/// Called at the end of every constructor, and the only place the collections get their
		/// parent, through their write-only Parent setters.
		/// </summary>
		private void SetCollectionParents()
		{
			Mynames.Parent = this;
			Myvalue2s.Parent = this;
			Mydescriptions.Parent = this;
		}

	}
	/// <summary>
	/// Wraps an element whose content is a sequence of pinDescription child elements; each access
	/// wraps the matching child node in a new pinDescriptionType.
	/// </summary>
	public class pinOutType : Dalnezo.Xml.Node
	{
		public pinOutType(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
		public pinOutType(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
		public pinOutType(Dalnezo.Xml.Node node) : base(node) { SetCollectionParents(); }
		public pinOutType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { MypinDescriptions = new pinOutType.pinDescriptionCollection(); SetCollectionParents(); }

		/// <summary>
		/// Adjusts each pinDescription element's own prefix with true as the second argument, then
		/// wraps the node and calls its AdjustPrefix so the content below it is adjusted as well.
		/// </summary>
		public override void AdjustPrefix()
		{
			for (System.Xml.XmlNode DOMNode = this.GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription"); DOMNode != null; DOMNode = this.GetDomNextChild(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription", DOMNode))
			{
				InternalAdjustPrefix(DOMNode, true);
				new ChipConfiguration.pinDescriptionType(DOMNode).AdjustPrefix();
			}
		}
		
		public void SetXsiType()
		{
			System.Xml.XmlElement DOMElement = (System.Xml.XmlElement)domNode;
			DOMElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "pinOut");
		}
		
		/// <summary>
		/// At least one pinDescription is declared; the maximum is reported as int.MaxValue. As in
		/// pinOptionType, the mutating methods do not consult these values.
		/// </summary>
		static public int GetpinDescriptionMinCount() { return 1; }
		static public int pinDescriptionMinCount { get { return 1; } }
		static public int GetpinDescriptionMaxCount() { return int.MaxValue; }
		static public int pinDescriptionMaxCount { get { return int.MaxValue; } }
		public int GetpinDescriptionCount() { return DomChildCount(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription"); }
		public int pinDescriptionCount { get { return DomChildCount(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription"); } }
		public bool HaspinDescription() { return HasDomChild(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription"); }
		/// <summary>
		/// Creates the element through the owner document without attaching it; it enters the tree
		/// only when passed to AddpinDescription, InsertpinDescriptionAt or
		/// ReplacepinDescriptionAt.
		/// </summary>
		public ChipConfiguration.pinDescriptionType NewpinDescription() { return new ChipConfiguration.pinDescriptionType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("pinDescription", "")); }
		/// <summary>
		/// Returns a wrapper over the live child node rather than a copy of text, so changes made
		/// through the returned object edit the document itself.
		/// </summary>
		public ChipConfiguration.pinDescriptionType GetpinDescriptionAt(int index){ return new ChipConfiguration.pinDescriptionType(GetDomChildAt(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription", index));}
		public System.Xml.XmlNode GetStartingpinDescriptionCursor() { return GetDomFirstChild(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription"); }
		public System.Xml.XmlNode GetAdvancedpinDescriptionCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription", curNode); }
		/// <summary>
		/// Throws on a null cursor like the attribute versions; otherwise wraps the cursor node
		/// directly.
		/// </summary>
		public ChipConfiguration.pinDescriptionType GetpinDescriptionValueAtCursor(System.Xml.XmlNode curNode)
		 {
		  if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		    return new ChipConfiguration.pinDescriptionType(curNode); 
		 }
		public ChipConfiguration.pinDescriptionType GetpinDescription() { return GetpinDescriptionAt(0); }
		public ChipConfiguration.pinDescriptionType pinDescription { get { return GetpinDescriptionAt(0); } }
		public void RemovepinDescriptionAt(int index) { RemoveDomChildAt(Dalnezo.Xml.Node.NodeType.Element, "", "pinDescription", index); }
		/// <summary>
		/// Removes every pinDescription rather than only the first: it repeats removal at index 0
		/// while HaspinDescription still finds one. With three children that is three calls to
		/// RemovepinDescriptionAt(0). The single-valued Remove methods in pinOptionType remove
		/// index 0 once.
		/// </summary>
		public void RemovepinDescription() { while (HaspinDescription()) RemovepinDescriptionAt(0); }
		/// <summary>
		/// Add, insert and replace take a pinDescriptionType, for example one from
		/// NewpinDescription, and leave placement in the tree to the base class element helpers.
		/// </summary>
		public System.Xml.XmlNode AddpinDescription(ChipConfiguration.pinDescriptionType newValue){ return AppendDomElement("", "pinDescription", newValue); }
		public void InsertpinDescriptionAt(ChipConfiguration.pinDescriptionType newValue, int index){ InsertDomElementAt("", "pinDescription", index, newValue); }
		public void ReplacepinDescriptionAt(ChipConfiguration.pinDescriptionType newValue, int index){ ReplaceDomElementAt("", "pinDescription", index, newValue); }

		public class pinDescriptionCollection : System.Collections.IEnumerable
		{
			private pinOutType parent;
			public pinOutType Parent { set { parent = value; } }
			public pinDescriptionEnumerator GetEnumerator() { return new pinDescriptionEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}

		public class pinDescriptionEnumerator : System.Collections.IEnumerator
		{
			public pinDescriptionEnumerator(pinOutType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Re-reads pinDescriptionCount at each step, so children appended during a loop are
			/// visited and removals shorten it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.pinDescriptionCount);
			}
			/// <summary>
			/// Each read wraps the child at the current index anew; because the wrapper is live,
			/// edits through Current change the document.
			/// </summary>
			public ChipConfiguration.pinDescriptionType Current  { get { return(parent.GetpinDescriptionAt(nIndex)); } }
			object System.Collections.IEnumerator.Current  { get { return(Current); } }

			private int nIndex;
			private pinOutType parent;
		}

		/// <summary>
		/// Replaced by the four-argument constructor, then linked to this instance by
		/// SetCollectionParents.
		/// </summary>
		public pinOutType.pinDescriptionCollection MypinDescriptions = new pinOutType.pinDescriptionCollection();

		/// <summary>
		/// Must run after any reassignment of MypinDescriptions, otherwise its enumerator would
		/// read pinDescriptionCount through a null parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MypinDescriptions.Parent = this;
		}

	}
}
