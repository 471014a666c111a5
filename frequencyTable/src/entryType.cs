/*
 * Wraps one XML element as a typed record whose sixteen fields are all stored as attributes with
 * no namespace, giving each attribute the same set of accessors: static occurrence bounds, a live
 * count, an existence test, indexed read, cursor walk, remove, append, insert and replace. Every
 * read goes to the DOM through the Node base helpers each time, and the class keeps no copy of any
 * attribute value, so changes made directly on the DOM show up at once. Values go in as text
 * through the Schema wrappers' ToString and come out through each wrapper's string constructor.
 * Each attribute also has a nested collection and enumerator pair, held in public fields, that
 * walks it by index; the collections only work once SetCollectionParents has pointed them back at
 * this object, which every constructor does as its last step.
 */
using Dalnezo.Xml;
using Dalnezo.Types;
namespace frequencyTable
{
	/// <summary>
	/// Apart from the sixteen collection fields, all state lives in the wrapped DOM node; the
	/// members follow one fixed pattern per attribute, so a change to how one attribute is handled
	/// usually has to be repeated in every matching region.
	/// </summary>
	public class entryType : Node
	{
		#region Constructors
		/// <summary>
		/// Wraps an XmlDocument through the base constructor; the collection fields already exist
		/// because C# runs field initializers before the base constructor, so only the parent links
		/// are left to set here.
		/// </summary>
		public entryType(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
		/// <summary>
		/// Wraps an existing DOM node; as with the other one-argument forms, linking the
		/// collections to this object is the only setup done in this class.
		/// </summary>
		public entryType(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
		/// <summary>
		/// Builds from another Node; what is shared with that Node is decided by the base
		/// constructor, and this body only re-parents the collections to the new object.
		/// </summary>
		public entryType(Node node) : base(node) { SetCollectionParents(); }
		/// <summary>
		/// Creates a new element through the base with the given namespace URI, prefix and local
		/// name, then replaces all sixteen collections with fresh instances before linking them;
		/// the fresh instances start with no parent, so the SetCollectionParents call must stay
		/// after the last assignment.
		/// </summary>
		public entryType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
			MytableNames = new tableNameCollection();
			Myfrqtbls = new frqtblCollection();
			MysettingNumbers = new settingNumberCollection();
			MynarrowBandOnlys = new narrowBandOnlyCollection();
			Myfrqsels = new frqselCollection();
			Myfins = new finCollection();
			MymultiplicationFactors = new multiplicationFactorCollection();
			Mynumerators = new numeratorCollection();
			Mydenominators = new denominatorCollection();
			Myfouts = new foutCollection();
			Mynfss = new nfsCollection();
			Myn1_lss = new n1_lsCollection();
			Myn1_hss = new n1_hsCollection();
			Myn2_lss = new n2_lsCollection();
			Myn2_hss = new n2_hsCollection();
			Myn3s = new n3Collection();
			// Runs after the sixteen assignments above; moved earlier, it would link the instances
			// made by the field initializers, which are then thrown away, and leave every public
			// collection field with a null parent that makes enumeration throw
			// NullReferenceException.
			SetCollectionParents();
		}
		#endregion // Constructors
		#region AdjustPrefix
		/// <summary>
		/// Overrides the base hook by visiting each attribute this type knows, one name after
		/// another, and handing every matching DOM node to InternalAdjustPrefix with false as the
		/// second argument; attributes with other names are not visited. The blocks differ only in
		/// the attribute name, so a new attribute needs a block here as well as its own accessor
		/// region.
		/// </summary>
		public override void AdjustPrefix()
		{
			{// tableName
				// The walk starts at the first attribute named tableName with an empty namespace
				// URI and steps with GetDomNextChild from the node just visited; it stops when the
				// helper gives null, so an element without the attribute gets no call at all.
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "tableName");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "tableName", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// frqtbl
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "frqtbl");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "frqtbl", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// settingNumber
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "settingNumber");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "settingNumber", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// narrowBandOnly
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "narrowBandOnly");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "narrowBandOnly", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// frqsel
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "frqsel");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "frqsel", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// fin
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "fin");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "fin", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// multiplicationFactor
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "multiplicationFactor");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "multiplicationFactor", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// numerator
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "numerator");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "numerator", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// denominator
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "denominator");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "denominator", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// fout
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "fout");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "fout", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// nfs
				// nfs has a minimum count of 0, so on many elements this loop may make no call;
				// the loop itself does not depend on the count bounds of any attribute.
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "nfs");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "nfs", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// n1_ls
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "n1_ls");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "n1_ls", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// n1_hs
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "n1_hs");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "n1_hs", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// n2_ls
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "n2_ls");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "n2_ls", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// n2_hs
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "n2_hs");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "n2_hs", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
			{// n3
				for (System.Xml.XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "n3");
					DOMNode != null;
					DOMNode = GetDomNextChild(NodeType.Attribute, "", "n3", DOMNode))
				{
					InternalAdjustPrefix(DOMNode, false);
				}
			}
		}
		#endregion // AdjustPrefix
		#region Set xsi:type
		/// <summary>
		/// Marks the element with an xsi:type of entry by setting the local attribute type in the
		/// XML Schema instance namespace; the cast assumes domNode is an element, and any other
		/// node kind makes it throw InvalidCastException.
		/// </summary>
		public void SetXsiType()
		{
			System.Xml.XmlElement DOMElement = (System.Xml.XmlElement)domNode;
			// The three-argument SetAttribute changes the value of an existing attribute with that
			// local name and namespace instead of adding a second one, so repeated calls leave a
			// single type attribute.
			DOMElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "entry");
		}
		#endregion // SetXsiType
		#region tableName Accessor methods
		/// <summary>
		/// Schema lower bound for tableName, one; no member of this class reads it, so callers that
		/// need the attribute present must check it themselves, for instance before saving.
		/// </summary>
		public static int GettableNameMinCount()
		{
			 return 1;
		}
		public static int tableNameMinCount { get { return 1;}}
		
		/// <summary>
		/// Upper bound, also one; with the minimum this makes tableName required and single, which
		/// is why the unindexed getter, property and remover all work on index 0.
		/// </summary>
		public static int GettableNameMaxCount()
		{
			 return 1;
		}
		public static int tableNameMaxCount { get { return 1;}}
		/// <summary>
		/// Counts tableName attributes with no namespace by asking the DOM on each call, so the
		/// result is live rather than cached; since XML forbids two attributes of the same name on
		/// one element, a well-formed element gives 0 or 1.
		/// </summary>
		public int GettableNameCount()
		{
			return DomChildCount(NodeType.Attribute, "", "tableName");
		}
		/// <summary>
		/// Property form of the count; tableNameEnumerator.MoveNext reads this on every step, so
		/// its cost is paid once per item.
		/// </summary>
		public int tableNameCount { get { return DomChildCount(NodeType.Attribute, "", "tableName"); } }
		/// <summary>
		/// True when a tableName attribute exists; test this before GettableName on an element that
		/// may lack it, because GettableNameAt passes whatever GetDomChildAt returns straight on
		/// with no check of its own.
		/// </summary>
		public bool HastableName()
		{
			return HasDomChild(NodeType.Attribute, "", "tableName");
		}
		/// <summary>
		/// Returns a new SchemaString from its no-argument constructor and does not touch the DOM;
		/// nothing is written until the value is passed to AddtableName, InserttableNameAt or
		/// ReplacetableNameAt.
		/// </summary>
		public SchemaString NewtableName()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Reads the index-th tableName in three steps: GetDomChildAt finds the attribute node,
		/// GetDomNodeValue takes its text, and SchemaString wraps that text. With the maximum of
		/// one, index 0 is the only position this file reads through its shorthand members.
		/// </summary>
		public SchemaString GettableNameAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "tableName", index)));
		}
		/// <summary>
		/// Cursor walk, an alternative to indexing: start here, which gives the first tableName
		/// attribute node or null when there is none, then pass the node just visited to
		/// GetAdvancedtableNameCursor until it gives null.
		/// </summary>
		public System.Xml.XmlNode GetStartingtableNameCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "tableName");
		}
		public System.Xml.XmlNode GetAdvancedtableNameCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "tableName", curNode);
		}
		/// <summary>
		/// Reads the value straight from the cursor node's Value without searching the element
		/// again, and throws XmlException with the message Out of range once the walk has ended at
		/// null.
		/// </summary>
		public SchemaString GettableNameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		/// <summary>
		/// Shorthand for index 0, the only position the bounds allow; the tableName property below
		/// makes the same read.
		/// </summary>
		public SchemaString GettableName()
		{
			return GettableNameAt(0);
		}
		public SchemaString tableName { get { return GettableNameAt(0); } }
		/// <summary>
		/// Removes the index-th tableName through the base helper; the count is not compared with
		/// the minimum of one, so after this a required value may be absent from the element.
		/// </summary>
		public void RemovetableNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "tableName", index);
		}
		public void RemovetableName()
		{
			RemovetableNameAt(0);
		}
		/// <summary>
		/// Appends only when the wrapper is not null and then returns the new attribute node; a
		/// null wrapper makes this return null and leaves the element as it was, so a null result
		/// means nothing was written.
		/// </summary>
		public System.Xml.XmlNode AddtableName(SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "tableName", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Uses the same IsNull guard as AddtableName but returns nothing, so the caller cannot
		/// tell a skipped insert from a done one; test newValue.IsNull() first if that matters.
		/// </summary>
		public void InserttableNameAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "tableName", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the index-th tableName with newValue's text; unlike Add and Insert it makes
		/// no IsNull test before calling ToString.
		/// </summary>
		public void ReplacetableNameAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "tableName", index, newValue.ToString());
		}
		#endregion // tableName Accessor methods

		#region tableName Collection
		/// <summary>
		/// Enumerable view over the parent's tableName attributes; it stores only the parent link
		/// and reads nothing until enumerated, and its public typed GetEnumerator lets foreach
		/// yield SchemaString items without casts.
		/// </summary>
		public class tableNameCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			/// <summary>
			/// Write-only link filled by SetCollectionParents; until it is set, every enumerator
			/// gets a null parent and its first MoveNext throws NullReferenceException.
			/// </summary>
			public entryType Parent { set { parent = value; } }
			/// <summary>
			/// Each call builds a new enumerator, so nested or repeated foreach loops over the same
			/// collection keep separate positions.
			/// </summary>
			public tableNameEnumerator GetEnumerator()
			{
				return new tableNameEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator that holds no snapshot: every MoveNext asks the parent for the
		/// current count and every Current reads the DOM again.
		/// </summary>
		public class tableNameEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public tableNameEnumerator(entryType par)
			{
				parent = par;
				// Starts one before the first item, as IEnumerator expects, so the first MoveNext
				// moves to index 0.
				nIndex = -1;
			}
			/// <summary>
			/// Returns to before the first item; because the count is reread on the next MoveNext,
			/// attributes added since the last pass are seen.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Advances, then compares with the live count. With one tableName attribute, -1
			/// becomes 0 and 0 &lt; 1 gives true; the next call makes 1 and 1 &lt; 1 gives false.
			/// Removing the attribute mid-loop lowers the bound from the next step on.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.tableNameCount);
			}
			/// <summary>
			/// Reads at nIndex without a range test of its own, so reading it before the first
			/// MoveNext or after MoveNext returned false hands -1 or the count to GettableNameAt.
			/// </summary>
			public SchemaString Current
			{
				get
				{
					return(parent.GettableNameAt(nIndex));
				}
			}
			/// <summary>
			/// Non-generic form for callers that hold only IEnumerator; it gives the same
			/// SchemaString as the typed property, typed as object.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End tableNameEnumerator class
		#endregion

		#region frqtbl Accessor methods
		/// <summary>
		/// frqtbl is also required and single, with bounds 1 and 1, and is held as text in a
		/// SchemaString, so its accessors match the tableName ones member for member.
		/// </summary>
		public static int GetfrqtblMinCount()
		{
			 return 1;
		}
		public static int frqtblMinCount { get { return 1;}}
		
		public static int GetfrqtblMaxCount()
		{
			 return 1;
		}
		public static int frqtblMaxCount { get { return 1;}}
		/// <summary>
		/// Live attribute count for frqtbl with an empty namespace; 0 means the required attribute
		/// is missing from this element.
		/// </summary>
		public int GetfrqtblCount()
		{
			return DomChildCount(NodeType.Attribute, "", "frqtbl");
		}
		public int frqtblCount { get { return DomChildCount(NodeType.Attribute, "", "frqtbl"); } }
		public bool Hasfrqtbl()
		{
			return HasDomChild(NodeType.Attribute, "", "frqtbl");
		}
		public SchemaString Newfrqtbl()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Fetches through GetDomChildAt and wraps the attribute text; Getfrqtbl, the frqtbl
		/// property and frqtblEnumerator.Current all call it, so a change to this read changes all
		/// three.
		/// </summary>
		public SchemaString GetfrqtblAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "frqtbl", index)));
		}
		public System.Xml.XmlNode GetStartingfrqtblCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "frqtbl");
		}
		public System.Xml.XmlNode GetAdvancedfrqtblCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "frqtbl", curNode);
		}
		/// <summary>
		/// Cursor read that takes curNode.Value directly; throws XmlException when the cursor walk
		/// has run past the last frqtbl node.
		/// </summary>
		public SchemaString GetfrqtblValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		public SchemaString Getfrqtbl()
		{
			return GetfrqtblAt(0);
		}
		public SchemaString frqtbl { get { return GetfrqtblAt(0); } }
		public void RemovefrqtblAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "frqtbl", index);
		}
		public void Removefrqtbl()
		{
			RemovefrqtblAt(0);
		}
		/// <summary>
		/// Returns the appended attribute node, or null when newValue.IsNull() holds and the
		/// element is left unchanged.
		/// </summary>
		public System.Xml.XmlNode Addfrqtbl(SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "frqtbl", newValue.ToString());
			return null;
		}
		public void InsertfrqtblAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "frqtbl", index, newValue.ToString());
		}
		public void ReplacefrqtblAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "frqtbl", index, newValue.ToString());
		}
		#endregion // frqtbl Accessor methods

		#region frqtbl Collection
		/// <summary>
		/// foreach over this collection yields SchemaString values for frqtbl once
		/// SetCollectionParents has set its parent.
		/// </summary>
		public class frqtblCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public frqtblEnumerator GetEnumerator()
			{
				return new frqtblEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// On an element without frqtbl, the first MoveNext turns -1 into 0 and returns false
		/// because 0 &lt; 0 fails, so a foreach body never runs.
		/// </summary>
		public class frqtblEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public frqtblEnumerator(entryType par)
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
				// frqtblCount is read here on each step rather than stored in the constructor,
				// which keeps the enumerator in step with attributes added or removed during the
				// loop.
				return(nIndex < parent.frqtblCount);
			}
			public SchemaString Current
			{
				get
				{
					return(parent.GetfrqtblAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End frqtblEnumerator class
		#endregion

		#region settingNumber Accessor methods
		/// <summary>
		/// settingNumber is required and single, like the attributes before it; these bounds are
		/// reported only and no member of this class enforces them.
		/// </summary>
		public static int GetsettingNumberMinCount()
		{
			 return 1;
		}
		public static int settingNumberMinCount { get { return 1;}}
		
		public static int GetsettingNumberMaxCount()
		{
			 return 1;
		}
		public static int settingNumberMaxCount { get { return 1;}}
		public int GetsettingNumberCount()
		{
			return DomChildCount(NodeType.Attribute, "", "settingNumber");
		}
		public int settingNumberCount { get { return DomChildCount(NodeType.Attribute, "", "settingNumber"); } }
		public bool HassettingNumber()
		{
			return HasDomChild(NodeType.Attribute, "", "settingNumber");
		}
		/// <summary>
		/// Unlike the text attributes, settingNumber is wrapped in SchemaInt; the attribute still
		/// stores text written by ToString, and reads hand that same text to the SchemaInt string
		/// constructor.
		/// </summary>
		public SchemaInt NewsettingNumber()
		{
			return new SchemaInt();
		}
		/// <summary>
		/// The index-th settingNumber text goes through GetDomNodeValue before SchemaInt wraps it;
		/// the cursor path below reads Value directly instead, so both paths must give the same
		/// text for one node.
		/// </summary>
		public SchemaInt GetsettingNumberAt(int index)
		{
			return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "settingNumber", index)));
		}
		public System.Xml.XmlNode GetStartingsettingNumberCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "settingNumber");
		}
		public System.Xml.XmlNode GetAdvancedsettingNumberCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "settingNumber", curNode);
		}
		/// <summary>
		/// Cursor read for settingNumber; pairs with GetStartingsettingNumberCursor and
		/// GetAdvancedsettingNumberCursor and throws XmlException when given the null that ends the
		/// walk.
		/// </summary>
		public SchemaInt GetsettingNumberValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaInt(curNode.Value);
		}
		public SchemaInt GetsettingNumber()
		{
			return GetsettingNumberAt(0);
		}
		public SchemaInt settingNumber { get { return GetsettingNumberAt(0); } }
		public void RemovesettingNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "settingNumber", index);
		}
		public void RemovesettingNumber()
		{
			RemovesettingNumberAt(0);
		}
		/// <summary>
		/// Writes the SchemaInt's text as a new settingNumber attribute and returns that node; a
		/// null wrapper gives null and no change.
		/// </summary>
		public System.Xml.XmlNode AddsettingNumber(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "settingNumber", newValue.ToString());
			return null;
		}
		public void InsertsettingNumberAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "settingNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Replaces the index-th settingNumber text without the IsNull test that AddsettingNumber
		/// and InsertsettingNumberAt make.
		/// </summary>
		public void ReplacesettingNumberAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "settingNumber", index, newValue.ToString());
		}
		#endregion // settingNumber Accessor methods

		#region settingNumber Collection
		/// <summary>
		/// Collection for settingNumber; foreach yields SchemaInt items through the typed
		/// GetEnumerator.
		/// </summary>
		public class settingNumberCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public settingNumberEnumerator GetEnumerator()
			{
				return new settingNumberEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class settingNumberEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public settingNumberEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Same stepping as the other enumerators, bounded by the live settingNumberCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.settingNumberCount);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.GetsettingNumberAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End settingNumberEnumerator class
		#endregion

		#region narrowBandOnly Accessor methods
		/// <summary>
		/// narrowBandOnly is required and single, with minimum and maximum both one.
		/// </summary>
		public static int GetnarrowBandOnlyMinCount()
		{
			 return 1;
		}
		public static int narrowBandOnlyMinCount { get { return 1;}}
		
		public static int GetnarrowBandOnlyMaxCount()
		{
			 return 1;
		}
		public static int narrowBandOnlyMaxCount { get { return 1;}}
		public int GetnarrowBandOnlyCount()
		{
			return DomChildCount(NodeType.Attribute, "", "narrowBandOnly");
		}
		public int narrowBandOnlyCount { get { return DomChildCount(NodeType.Attribute, "", "narrowBandOnly"); } }
		public bool HasnarrowBandOnly()
		{
			return HasDomChild(NodeType.Attribute, "", "narrowBandOnly");
		}
		/// <summary>
		/// narrowBandOnly is the only attribute here wrapped in SchemaBoolean; its stored text is
		/// whatever SchemaBoolean.ToString gives when added, and it is read back through the
		/// SchemaBoolean string constructor.
		/// </summary>
		public SchemaBoolean NewnarrowBandOnly()
		{
			return new SchemaBoolean();
		}
		/// <summary>
		/// Reads the index-th narrowBandOnly text and wraps it in SchemaBoolean; this class never
		/// reads the value as a bool itself.
		/// </summary>
		public SchemaBoolean GetnarrowBandOnlyAt(int index)
		{
			return new SchemaBoolean(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "narrowBandOnly", index)));
		}
		public System.Xml.XmlNode GetStartingnarrowBandOnlyCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "narrowBandOnly");
		}
		public System.Xml.XmlNode GetAdvancednarrowBandOnlyCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "narrowBandOnly", curNode);
		}
		public SchemaBoolean GetnarrowBandOnlyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaBoolean(curNode.Value);
		}
		public SchemaBoolean GetnarrowBandOnly()
		{
			return GetnarrowBandOnlyAt(0);
		}
		public SchemaBoolean narrowBandOnly { get { return GetnarrowBandOnlyAt(0); } }
		/// <summary>
		/// Removing narrowBandOnly drops the attribute itself rather than writing a false value;
		/// afterwards HasnarrowBandOnly gives false and the count is 0.
		/// </summary>
		public void RemovenarrowBandOnlyAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "narrowBandOnly", index);
		}
		public void RemovenarrowBandOnly()
		{
			RemovenarrowBandOnlyAt(0);
		}
		/// <summary>
		/// Adds narrowBandOnly only for a non-null wrapper, returning the new node, or null when
		/// nothing was written.
		/// </summary>
		public System.Xml.XmlNode AddnarrowBandOnly(SchemaBoolean newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "narrowBandOnly", newValue.ToString());
			return null;
		}
		public void InsertnarrowBandOnlyAt(SchemaBoolean newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "narrowBandOnly", index, newValue.ToString());
		}
		public void ReplacenarrowBandOnlyAt(SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "narrowBandOnly", index, newValue.ToString());
		}
		#endregion // narrowBandOnly Accessor methods

		#region narrowBandOnly Collection
		/// <summary>
		/// Enumerable of SchemaBoolean values for narrowBandOnly, driven by the parent link that
		/// SetCollectionParents sets.
		/// </summary>
		public class narrowBandOnlyCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public narrowBandOnlyEnumerator GetEnumerator()
			{
				return new narrowBandOnlyEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class narrowBandOnlyEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public narrowBandOnlyEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by narrowBandOnlyCount, reread on every call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.narrowBandOnlyCount);
			}
			public SchemaBoolean Current
			{
				get
				{
					return(parent.GetnarrowBandOnlyAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End narrowBandOnlyEnumerator class
		#endregion

		#region frqsel Accessor methods
		/// <summary>
		/// frqsel bounds are 1 and 1, so the attribute is required and single; it is stored and
		/// returned as text in a SchemaString.
		/// </summary>
		public static int GetfrqselMinCount()
		{
			 return 1;
		}
		public static int frqselMinCount { get { return 1;}}
		
		public static int GetfrqselMaxCount()
		{
			 return 1;
		}
		public static int frqselMaxCount { get { return 1;}}
		public int GetfrqselCount()
		{
			return DomChildCount(NodeType.Attribute, "", "frqsel");
		}
		public int frqselCount { get { return DomChildCount(NodeType.Attribute, "", "frqsel"); } }
		public bool Hasfrqsel()
		{
			return HasDomChild(NodeType.Attribute, "", "frqsel");
		}
		public SchemaString Newfrqsel()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Indexed read used by Getfrqsel, the frqsel property and frqselEnumerator.Current.
		/// </summary>
		public SchemaString GetfrqselAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "frqsel", index)));
		}
		public System.Xml.XmlNode GetStartingfrqselCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "frqsel");
		}
		public System.Xml.XmlNode GetAdvancedfrqselCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "frqsel", curNode);
		}
		/// <summary>
		/// Reads frqsel from the cursor node itself; a null cursor, which marks the end of the
		/// walk, throws XmlException.
		/// </summary>
		public SchemaString GetfrqselValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		public SchemaString Getfrqsel()
		{
			return GetfrqselAt(0);
		}
		public SchemaString frqsel { get { return GetfrqselAt(0); } }
		public void RemovefrqselAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "frqsel", index);
		}
		public void Removefrqsel()
		{
			RemovefrqselAt(0);
		}
		/// <summary>
		/// Appends frqsel text and returns the new node when the wrapper is not null; otherwise
		/// returns null and writes nothing.
		/// </summary>
		public System.Xml.XmlNode Addfrqsel(SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "frqsel", newValue.ToString());
			return null;
		}
		public void InsertfrqselAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "frqsel", index, newValue.ToString());
		}
		public void ReplacefrqselAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "frqsel", index, newValue.ToString());
		}
		#endregion // frqsel Accessor methods

		#region frqsel Collection
		/// <summary>
		/// foreach over this collection yields SchemaString values for frqsel.
		/// </summary>
		public class frqselCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public frqselEnumerator GetEnumerator()
			{
				return new frqselEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class frqselEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public frqselEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares the advanced index with frqselCount on each call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.frqselCount);
			}
			public SchemaString Current
			{
				get
				{
					return(parent.GetfrqselAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End frqselEnumerator class
		#endregion

		#region fin Accessor methods
		/// <summary>
		/// fin is required and single, with both bounds one, and is held in a SchemaInt.
		/// </summary>
		public static int GetfinMinCount()
		{
			 return 1;
		}
		public static int finMinCount { get { return 1;}}
		
		public static int GetfinMaxCount()
		{
			 return 1;
		}
		public static int finMaxCount { get { return 1;}}
		public int GetfinCount()
		{
			return DomChildCount(NodeType.Attribute, "", "fin");
		}
		public int finCount { get { return DomChildCount(NodeType.Attribute, "", "fin"); } }
		public bool Hasfin()
		{
			return HasDomChild(NodeType.Attribute, "", "fin");
		}
		public SchemaInt Newfin()
		{
			return new SchemaInt();
		}
		/// <summary>
		/// Wraps the index-th fin text in SchemaInt; Getfin and the fin property read index 0
		/// through this method.
		/// </summary>
		public SchemaInt GetfinAt(int index)
		{
			return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "fin", index)));
		}
		public System.Xml.XmlNode GetStartingfinCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "fin");
		}
		public System.Xml.XmlNode GetAdvancedfinCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "fin", curNode);
		}
		/// <summary>
		/// Cursor read for fin, built from curNode.Value; throws XmlException when curNode is null.
		/// </summary>
		public SchemaInt GetfinValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaInt(curNode.Value);
		}
		public SchemaInt Getfin()
		{
			return GetfinAt(0);
		}
		public SchemaInt fin { get { return GetfinAt(0); } }
		public void RemovefinAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "fin", index);
		}
		public void Removefin()
		{
			RemovefinAt(0);
		}
		/// <summary>
		/// Writes fin only for a non-null SchemaInt, returning the new attribute node, or null when
		/// skipped.
		/// </summary>
		public System.Xml.XmlNode Addfin(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "fin", newValue.ToString());
			return null;
		}
		/// <summary>
		/// Inserts fin at index under the same IsNull guard as Addfin, but gives no sign whether
		/// the insert happened.
		/// </summary>
		public void InsertfinAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "fin", index, newValue.ToString());
		}
		public void ReplacefinAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "fin", index, newValue.ToString());
		}
		#endregion // fin Accessor methods

		#region fin Collection
		/// <summary>
		/// Enumerable of SchemaInt values for fin.
		/// </summary>
		public class finCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public finEnumerator GetEnumerator()
			{
				return new finEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class finEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public finEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Stops as soon as the advanced index reaches finCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.finCount);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.GetfinAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End finEnumerator class
		#endregion

		#region multiplicationFactor Accessor methods
		/// <summary>
		/// multiplicationFactor is required and single, and although other numeric-looking
		/// attributes use number wrappers, this one is kept as text in a SchemaString.
		/// </summary>
		public static int GetmultiplicationFactorMinCount()
		{
			 return 1;
		}
		public static int multiplicationFactorMinCount { get { return 1;}}
		
		public static int GetmultiplicationFactorMaxCount()
		{
			 return 1;
		}
		public static int multiplicationFactorMaxCount { get { return 1;}}
		public int GetmultiplicationFactorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "multiplicationFactor");
		}
		public int multiplicationFactorCount { get { return DomChildCount(NodeType.Attribute, "", "multiplicationFactor"); } }
		public bool HasmultiplicationFactor()
		{
			return HasDomChild(NodeType.Attribute, "", "multiplicationFactor");
		}
		public SchemaString NewmultiplicationFactor()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Returns the multiplicationFactor text wrapped in SchemaString; no numeric parsing
		/// happens anywhere in this class, so callers must convert it themselves.
		/// </summary>
		public SchemaString GetmultiplicationFactorAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "multiplicationFactor", index)));
		}
		public System.Xml.XmlNode GetStartingmultiplicationFactorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "multiplicationFactor");
		}
		public System.Xml.XmlNode GetAdvancedmultiplicationFactorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "multiplicationFactor", curNode);
		}
		public SchemaString GetmultiplicationFactorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		public SchemaString GetmultiplicationFactor()
		{
			return GetmultiplicationFactorAt(0);
		}
		public SchemaString multiplicationFactor { get { return GetmultiplicationFactorAt(0); } }
		public void RemovemultiplicationFactorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "multiplicationFactor", index);
		}
		public void RemovemultiplicationFactor()
		{
			RemovemultiplicationFactorAt(0);
		}
		/// <summary>
		/// Writes multiplicationFactor's text only when the wrapper is not null, returning the new
		/// node or null.
		/// </summary>
		public System.Xml.XmlNode AddmultiplicationFactor(SchemaString newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "multiplicationFactor", newValue.ToString());
			return null;
		}
		public void InsertmultiplicationFactorAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "multiplicationFactor", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the index-th multiplicationFactor text with no IsNull test.
		/// </summary>
		public void ReplacemultiplicationFactorAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "multiplicationFactor", index, newValue.ToString());
		}
		#endregion // multiplicationFactor Accessor methods

		#region multiplicationFactor Collection
		/// <summary>
		/// foreach over this collection yields SchemaString values for multiplicationFactor.
		/// </summary>
		public class multiplicationFactorCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public multiplicationFactorEnumerator GetEnumerator()
			{
				return new multiplicationFactorEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class multiplicationFactorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public multiplicationFactorEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by the live multiplicationFactorCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.multiplicationFactorCount);
			}
			public SchemaString Current
			{
				get
				{
					return(parent.GetmultiplicationFactorAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End multiplicationFactorEnumerator class
		#endregion

		#region numerator Accessor methods
		/// <summary>
		/// numerator is required and single and uses SchemaLong, the widest integer wrapper in this
		/// class.
		/// </summary>
		public static int GetnumeratorMinCount()
		{
			 return 1;
		}
		public static int numeratorMinCount { get { return 1;}}
		
		public static int GetnumeratorMaxCount()
		{
			 return 1;
		}
		public static int numeratorMaxCount { get { return 1;}}
		public int GetnumeratorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "numerator");
		}
		public int numeratorCount { get { return DomChildCount(NodeType.Attribute, "", "numerator"); } }
		public bool Hasnumerator()
		{
			return HasDomChild(NodeType.Attribute, "", "numerator");
		}
		public SchemaLong Newnumerator()
		{
			return new SchemaLong();
		}
		/// <summary>
		/// Wraps the index-th numerator text in SchemaLong; this class never combines it with
		/// denominator, as each is read and written on its own.
		/// </summary>
		public SchemaLong GetnumeratorAt(int index)
		{
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "numerator", index)));
		}
		public System.Xml.XmlNode GetStartingnumeratorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "numerator");
		}
		public System.Xml.XmlNode GetAdvancednumeratorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "numerator", curNode);
		}
		/// <summary>
		/// Cursor read for numerator from curNode.Value; throws XmlException on the null that ends
		/// a cursor walk.
		/// </summary>
		public SchemaLong GetnumeratorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.Value);
		}
		public SchemaLong Getnumerator()
		{
			return GetnumeratorAt(0);
		}
		public SchemaLong numerator { get { return GetnumeratorAt(0); } }
		public void RemovenumeratorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "numerator", index);
		}
		public void Removenumerator()
		{
			RemovenumeratorAt(0);
		}
		/// <summary>
		/// Adds numerator text for a non-null SchemaLong and returns the node, or null when nothing
		/// is written.
		/// </summary>
		public System.Xml.XmlNode Addnumerator(SchemaLong newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "numerator", newValue.ToString());
			return null;
		}
		public void InsertnumeratorAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "numerator", index, newValue.ToString());
		}
		public void ReplacenumeratorAt(SchemaLong newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "numerator", index, newValue.ToString());
		}
		#endregion // numerator Accessor methods

		#region numerator Collection
		/// <summary>
		/// Enumerable of SchemaLong values for numerator.
		/// </summary>
		public class numeratorCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public numeratorEnumerator GetEnumerator()
			{
				return new numeratorEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class numeratorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public numeratorEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by numeratorCount, reread each time.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.numeratorCount);
			}
			public SchemaLong Current
			{
				get
				{
					return(parent.GetnumeratorAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End numeratorEnumerator class
		#endregion

		#region denominator Accessor methods
		/// <summary>
		/// denominator is required and single and also uses SchemaLong; its value is stored as
		/// written, and this class applies no check to it.
		/// </summary>
		public static int GetdenominatorMinCount()
		{
			 return 1;
		}
		public static int denominatorMinCount { get { return 1;}}
		
		public static int GetdenominatorMaxCount()
		{
			 return 1;
		}
		public static int denominatorMaxCount { get { return 1;}}
		public int GetdenominatorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "denominator");
		}
		public int denominatorCount { get { return DomChildCount(NodeType.Attribute, "", "denominator"); } }
		public bool Hasdenominator()
		{
			return HasDomChild(NodeType.Attribute, "", "denominator");
		}
		public SchemaLong Newdenominator()
		{
			return new SchemaLong();
		}
		/// <summary>
		/// Wraps the index-th denominator text in SchemaLong; Getdenominator and the denominator
		/// property read index 0 through here.
		/// </summary>
		public SchemaLong GetdenominatorAt(int index)
		{
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "denominator", index)));
		}
		public System.Xml.XmlNode GetStartingdenominatorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "denominator");
		}
		public System.Xml.XmlNode GetAdvanceddenominatorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "denominator", curNode);
		}
		public SchemaLong GetdenominatorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.Value);
		}
		public SchemaLong Getdenominator()
		{
			return GetdenominatorAt(0);
		}
		public SchemaLong denominator { get { return GetdenominatorAt(0); } }
		/// <summary>
		/// Removes the index-th denominator; nothing here restores the required minimum of one.
		/// </summary>
		public void RemovedenominatorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "denominator", index);
		}
		public void Removedenominator()
		{
			RemovedenominatorAt(0);
		}
		/// <summary>
		/// Adds denominator text for a non-null SchemaLong and returns the node, or null when
		/// skipped.
		/// </summary>
		public System.Xml.XmlNode Adddenominator(SchemaLong newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "denominator", newValue.ToString());
			return null;
		}
		public void InsertdenominatorAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "denominator", index, newValue.ToString());
		}
		public void ReplacedenominatorAt(SchemaLong newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "denominator", index, newValue.ToString());
		}
		#endregion // denominator Accessor methods

		#region denominator Collection
		/// <summary>
		/// Enumerable of SchemaLong values for denominator.
		/// </summary>
		public class denominatorCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public denominatorEnumerator GetEnumerator()
			{
				return new denominatorEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class denominatorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public denominatorEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by denominatorCount on each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.denominatorCount);
			}
			public SchemaLong Current
			{
				get
				{
					return(parent.GetdenominatorAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End denominatorEnumerator class
		#endregion

		#region fout Accessor methods
		/// <summary>
		/// fout is required and single and is held in a SchemaInt.
		/// </summary>
		public static int GetfoutMinCount()
		{
			 return 1;
		}
		public static int foutMinCount { get { return 1;}}
		
		public static int GetfoutMaxCount()
		{
			 return 1;
		}
		public static int foutMaxCount { get { return 1;}}
		public int GetfoutCount()
		{
			return DomChildCount(NodeType.Attribute, "", "fout");
		}
		public int foutCount { get { return DomChildCount(NodeType.Attribute, "", "fout"); } }
		public bool Hasfout()
		{
			return HasDomChild(NodeType.Attribute, "", "fout");
		}
		public SchemaInt Newfout()
		{
			return new SchemaInt();
		}
		/// <summary>
		/// Wraps the index-th fout text in SchemaInt; used by Getfout, the fout property and
		/// foutEnumerator.Current.
		/// </summary>
		public SchemaInt GetfoutAt(int index)
		{
			return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "fout", index)));
		}
		public System.Xml.XmlNode GetStartingfoutCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "fout");
		}
		public System.Xml.XmlNode GetAdvancedfoutCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "fout", curNode);
		}
		/// <summary>
		/// Cursor read for fout; throws XmlException once the cursor is null.
		/// </summary>
		public SchemaInt GetfoutValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaInt(curNode.Value);
		}
		public SchemaInt Getfout()
		{
			return GetfoutAt(0);
		}
		public SchemaInt fout { get { return GetfoutAt(0); } }
		public void RemovefoutAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "fout", index);
		}
		public void Removefout()
		{
			RemovefoutAt(0);
		}
		/// <summary>
		/// Writes fout only for a non-null SchemaInt and returns the new node, or null.
		/// </summary>
		public System.Xml.XmlNode Addfout(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "fout", newValue.ToString());
			return null;
		}
		public void InsertfoutAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "fout", index, newValue.ToString());
		}
		public void ReplacefoutAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "fout", index, newValue.ToString());
		}
		#endregion // fout Accessor methods

		#region fout Collection
		/// <summary>
		/// Enumerable of SchemaInt values for fout.
		/// </summary>
		public class foutCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public foutEnumerator GetEnumerator()
			{
				return new foutEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class foutEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public foutEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by foutCount, reread each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.foutCount);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.GetfoutAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End foutEnumerator class
		#endregion

		#region nfs Accessor methods
		/// <summary>
		/// nfs is the only optional attribute in this class: its minimum count is 0 while every
		/// other attribute has 1, so its absence is a valid state.
		/// </summary>
		public static int GetnfsMinCount()
		{
			 return 0;
		}
		public static int nfsMinCount { get { return 0;}}
		
		public static int GetnfsMaxCount()
		{
			 return 1;
		}
		public static int nfsMaxCount { get { return 1;}}
		public int GetnfsCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nfs");
		}
		public int nfsCount { get { return DomChildCount(NodeType.Attribute, "", "nfs"); } }
		/// <summary>
		/// Because nfs may be absent, test this before Getnfs or the nfs property, which read index
		/// 0 without checking for a missing node.
		/// </summary>
		public bool Hasnfs()
		{
			return HasDomChild(NodeType.Attribute, "", "nfs");
		}
		public SchemaInt Newnfs()
		{
			return new SchemaInt();
		}
		/// <summary>
		/// Wraps the index-th nfs text in SchemaInt; on an element without nfs there is no index 0
		/// to read.
		/// </summary>
		public SchemaInt GetnfsAt(int index)
		{
			return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nfs", index)));
		}
		public System.Xml.XmlNode GetStartingnfsCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nfs");
		}
		public System.Xml.XmlNode GetAdvancednfsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nfs", curNode);
		}
		public SchemaInt GetnfsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaInt(curNode.Value);
		}
		public SchemaInt Getnfs()
		{
			return GetnfsAt(0);
		}
		public SchemaInt nfs { get { return GetnfsAt(0); } }
		public void RemovenfsAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nfs", index);
		}
		/// <summary>
		/// Removing nfs leaves the element valid with respect to the bounds, since its minimum is
		/// 0.
		/// </summary>
		public void Removenfs()
		{
			RemovenfsAt(0);
		}
		/// <summary>
		/// Adds nfs for a non-null SchemaInt and returns the node, or null when nothing is written.
		/// </summary>
		public System.Xml.XmlNode Addnfs(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "nfs", newValue.ToString());
			return null;
		}
		public void InsertnfsAt(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nfs", index, newValue.ToString());
		}
		public void ReplacenfsAt(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nfs", index, newValue.ToString());
		}
		#endregion // nfs Accessor methods

		#region nfs Collection
		/// <summary>
		/// Enumerable of SchemaInt values for nfs; on an element without nfs a foreach over it
		/// simply runs no body.
		/// </summary>
		public class nfsCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public nfsEnumerator GetEnumerator()
			{
				return new nfsEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class nfsEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public nfsEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With nfs absent, the first call makes the index 0 and 0 &lt; 0 is false, ending the
			/// loop at once.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nfsCount);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.GetnfsAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End nfsEnumerator class
		#endregion

		#region n1_ls Accessor methods
		/// <summary>
		/// n1_ls is required and single and uses SchemaLong, as do n1_hs, n2_ls and n2_hs.
		/// </summary>
		public static int Getn1_lsMinCount()
		{
			 return 1;
		}
		public static int n1_lsMinCount { get { return 1;}}
		
		public static int Getn1_lsMaxCount()
		{
			 return 1;
		}
		public static int n1_lsMaxCount { get { return 1;}}
		public int Getn1_lsCount()
		{
			return DomChildCount(NodeType.Attribute, "", "n1_ls");
		}
		public int n1_lsCount { get { return DomChildCount(NodeType.Attribute, "", "n1_ls"); } }
		public bool Hasn1_ls()
		{
			return HasDomChild(NodeType.Attribute, "", "n1_ls");
		}
		public SchemaLong Newn1_ls()
		{
			return new SchemaLong();
		}
		/// <summary>
		/// Wraps the index-th n1_ls text in SchemaLong; nothing in this class relates it to n1_hs.
		/// </summary>
		public SchemaLong Getn1_lsAt(int index)
		{
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "n1_ls", index)));
		}
		public System.Xml.XmlNode GetStartingn1_lsCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "n1_ls");
		}
		public System.Xml.XmlNode GetAdvancedn1_lsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "n1_ls", curNode);
		}
		/// <summary>
		/// Cursor read for n1_ls from curNode.Value; a null cursor throws XmlException.
		/// </summary>
		public SchemaLong Getn1_lsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.Value);
		}
		public SchemaLong Getn1_ls()
		{
			return Getn1_lsAt(0);
		}
		public SchemaLong n1_ls { get { return Getn1_lsAt(0); } }
		public void Removen1_lsAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "n1_ls", index);
		}
		public void Removen1_ls()
		{
			Removen1_lsAt(0);
		}
		/// <summary>
		/// Adds n1_ls for a non-null SchemaLong and returns the node, or null when skipped.
		/// </summary>
		public System.Xml.XmlNode Addn1_ls(SchemaLong newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "n1_ls", newValue.ToString());
			return null;
		}
		public void Insertn1_lsAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "n1_ls", index, newValue.ToString());
		}
		public void Replacen1_lsAt(SchemaLong newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "n1_ls", index, newValue.ToString());
		}
		#endregion // n1_ls Accessor methods

		#region n1_ls Collection
		/// <summary>
		/// Enumerable of SchemaLong values for n1_ls.
		/// </summary>
		public class n1_lsCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public n1_lsEnumerator GetEnumerator()
			{
				return new n1_lsEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class n1_lsEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public n1_lsEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by n1_lsCount on each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.n1_lsCount);
			}
			public SchemaLong Current
			{
				get
				{
					return(parent.Getn1_lsAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End n1_lsEnumerator class
		#endregion

		#region n1_hs Accessor methods
		/// <summary>
		/// n1_hs is required and single, with both bounds one, in a SchemaLong.
		/// </summary>
		public static int Getn1_hsMinCount()
		{
			 return 1;
		}
		public static int n1_hsMinCount { get { return 1;}}
		
		public static int Getn1_hsMaxCount()
		{
			 return 1;
		}
		public static int n1_hsMaxCount { get { return 1;}}
		public int Getn1_hsCount()
		{
			return DomChildCount(NodeType.Attribute, "", "n1_hs");
		}
		public int n1_hsCount { get { return DomChildCount(NodeType.Attribute, "", "n1_hs"); } }
		public bool Hasn1_hs()
		{
			return HasDomChild(NodeType.Attribute, "", "n1_hs");
		}
		public SchemaLong Newn1_hs()
		{
			return new SchemaLong();
		}
		/// <summary>
		/// Wraps the index-th n1_hs text in SchemaLong; Getn1_hs and the n1_hs property read index
		/// 0 through here.
		/// </summary>
		public SchemaLong Getn1_hsAt(int index)
		{
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "n1_hs", index)));
		}
		public System.Xml.XmlNode GetStartingn1_hsCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "n1_hs");
		}
		public System.Xml.XmlNode GetAdvancedn1_hsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "n1_hs", curNode);
		}
		public SchemaLong Getn1_hsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.Value);
		}
		public SchemaLong Getn1_hs()
		{
			return Getn1_hsAt(0);
		}
		public SchemaLong n1_hs { get { return Getn1_hsAt(0); } }
		public void Removen1_hsAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "n1_hs", index);
		}
		public void Removen1_hs()
		{
			Removen1_hsAt(0);
		}
		/// <summary>
		/// Adds n1_hs for a non-null SchemaLong and returns the node, or null.
		/// </summary>
		public System.Xml.XmlNode Addn1_hs(SchemaLong newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "n1_hs", newValue.ToString());
			return null;
		}
		public void Insertn1_hsAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "n1_hs", index, newValue.ToString());
		}
		public void Replacen1_hsAt(SchemaLong newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "n1_hs", index, newValue.ToString());
		}
		#endregion // n1_hs Accessor methods

		#region n1_hs Collection
		/// <summary>
		/// Enumerable of SchemaLong values for n1_hs.
		/// </summary>
		public class n1_hsCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public n1_hsEnumerator GetEnumerator()
			{
				return new n1_hsEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class n1_hsEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public n1_hsEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by n1_hsCount, reread on every call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.n1_hsCount);
			}
			public SchemaLong Current
			{
				get
				{
					return(parent.Getn1_hsAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End n1_hsEnumerator class
		#endregion

		#region n2_ls Accessor methods
		/// <summary>
		/// n2_ls is required and single, in a SchemaLong.
		/// </summary>
		public static int Getn2_lsMinCount()
		{
			 return 1;
		}
		public static int n2_lsMinCount { get { return 1;}}
		
		public static int Getn2_lsMaxCount()
		{
			 return 1;
		}
		public static int n2_lsMaxCount { get { return 1;}}
		public int Getn2_lsCount()
		{
			return DomChildCount(NodeType.Attribute, "", "n2_ls");
		}
		public int n2_lsCount { get { return DomChildCount(NodeType.Attribute, "", "n2_ls"); } }
		public bool Hasn2_ls()
		{
			return HasDomChild(NodeType.Attribute, "", "n2_ls");
		}
		public SchemaLong Newn2_ls()
		{
			return new SchemaLong();
		}
		/// <summary>
		/// Wraps the index-th n2_ls text in SchemaLong.
		/// </summary>
		public SchemaLong Getn2_lsAt(int index)
		{
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "n2_ls", index)));
		}
		public System.Xml.XmlNode GetStartingn2_lsCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "n2_ls");
		}
		public System.Xml.XmlNode GetAdvancedn2_lsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "n2_ls", curNode);
		}
		/// <summary>
		/// Cursor read for n2_ls; throws XmlException when curNode is null.
		/// </summary>
		public SchemaLong Getn2_lsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.Value);
		}
		public SchemaLong Getn2_ls()
		{
			return Getn2_lsAt(0);
		}
		public SchemaLong n2_ls { get { return Getn2_lsAt(0); } }
		public void Removen2_lsAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "n2_ls", index);
		}
		public void Removen2_ls()
		{
			Removen2_lsAt(0);
		}
		/// <summary>
		/// Adds n2_ls for a non-null SchemaLong and returns the node, or null when skipped.
		/// </summary>
		public System.Xml.XmlNode Addn2_ls(SchemaLong newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "n2_ls", newValue.ToString());
			return null;
		}
		public void Insertn2_lsAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "n2_ls", index, newValue.ToString());
		}
		public void Replacen2_lsAt(SchemaLong newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "n2_ls", index, newValue.ToString());
		}
		#endregion // n2_ls Accessor methods

		#region n2_ls Collection
		/// <summary>
		/// Enumerable of SchemaLong values for n2_ls.
		/// </summary>
		public class n2_lsCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public n2_lsEnumerator GetEnumerator()
			{
				return new n2_lsEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class n2_lsEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public n2_lsEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by n2_lsCount on each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.n2_lsCount);
			}
			public SchemaLong Current
			{
				get
				{
					return(parent.Getn2_lsAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End n2_lsEnumerator class
		#endregion

		#region n2_hs Accessor methods
		/// <summary>
		/// n2_hs is required and single, in a SchemaLong.
		/// </summary>
		public static int Getn2_hsMinCount()
		{
			 return 1;
		}
		public static int n2_hsMinCount { get { return 1;}}
		
		public static int Getn2_hsMaxCount()
		{
			 return 1;
		}
		public static int n2_hsMaxCount { get { return 1;}}
		public int Getn2_hsCount()
		{
			return DomChildCount(NodeType.Attribute, "", "n2_hs");
		}
		public int n2_hsCount { get { return DomChildCount(NodeType.Attribute, "", "n2_hs"); } }
		public bool Hasn2_hs()
		{
			return HasDomChild(NodeType.Attribute, "", "n2_hs");
		}
		public SchemaLong Newn2_hs()
		{
			return new SchemaLong();
		}
		/// <summary>
		/// Wraps the index-th n2_hs text in SchemaLong.
		/// </summary>
		public SchemaLong Getn2_hsAt(int index)
		{
			return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "n2_hs", index)));
		}
		public System.Xml.XmlNode GetStartingn2_hsCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "n2_hs");
		}
		public System.Xml.XmlNode GetAdvancedn2_hsCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "n2_hs", curNode);
		}
		public SchemaLong Getn2_hsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaLong(curNode.Value);
		}
		public SchemaLong Getn2_hs()
		{
			return Getn2_hsAt(0);
		}
		public SchemaLong n2_hs { get { return Getn2_hsAt(0); } }
		public void Removen2_hsAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "n2_hs", index);
		}
		public void Removen2_hs()
		{
			Removen2_hsAt(0);
		}
		/// <summary>
		/// Adds n2_hs for a non-null SchemaLong and returns the node, or null.
		/// </summary>
		public System.Xml.XmlNode Addn2_hs(SchemaLong newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "n2_hs", newValue.ToString());
			return null;
		}
		public void Insertn2_hsAt(SchemaLong newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "n2_hs", index, newValue.ToString());
		}
		public void Replacen2_hsAt(SchemaLong newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "n2_hs", index, newValue.ToString());
		}
		#endregion // n2_hs Accessor methods

		#region n2_hs Collection
		/// <summary>
		/// Enumerable of SchemaLong values for n2_hs.
		/// </summary>
		public class n2_hsCollection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public n2_hsEnumerator GetEnumerator()
			{
				return new n2_hsEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class n2_hsEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public n2_hsEnumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by n2_hsCount on each step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.n2_hsCount);
			}
			public SchemaLong Current
			{
				get
				{
					return(parent.Getn2_hsAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End n2_hsEnumerator class
		#endregion

		#region n3 Accessor methods
		/// <summary>
		/// n3 is required and single and, unlike the four attributes before it, uses SchemaInt
		/// rather than SchemaLong, so its text is read by a different wrapper.
		/// </summary>
		public static int Getn3MinCount()
		{
			 return 1;
		}
		public static int n3MinCount { get { return 1;}}
		
		public static int Getn3MaxCount()
		{
			 return 1;
		}
		public static int n3MaxCount { get { return 1;}}
		public int Getn3Count()
		{
			return DomChildCount(NodeType.Attribute, "", "n3");
		}
		public int n3Count { get { return DomChildCount(NodeType.Attribute, "", "n3"); } }
		public bool Hasn3()
		{
			return HasDomChild(NodeType.Attribute, "", "n3");
		}
		public SchemaInt Newn3()
		{
			return new SchemaInt();
		}
		/// <summary>
		/// Wraps the index-th n3 text in SchemaInt; Getn3, the n3 property and n3Enumerator.Current
		/// all read through here.
		/// </summary>
		public SchemaInt Getn3At(int index)
		{
			return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "n3", index)));
		}
		public System.Xml.XmlNode GetStartingn3Cursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "n3");
		}
		public System.Xml.XmlNode GetAdvancedn3Cursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "n3", curNode);
		}
		/// <summary>
		/// Cursor read for n3 from curNode.Value; throws XmlException once the walk is past its
		/// end.
		/// </summary>
		public SchemaInt Getn3ValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaInt(curNode.Value);
		}
		public SchemaInt Getn3()
		{
			return Getn3At(0);
		}
		public SchemaInt n3 { get { return Getn3At(0); } }
		public void Removen3At(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "n3", index);
		}
		public void Removen3()
		{
			Removen3At(0);
		}
		/// <summary>
		/// Adds n3 for a non-null SchemaInt and returns the new node, or null when nothing is
		/// written.
		/// </summary>
		public System.Xml.XmlNode Addn3(SchemaInt newValue)
		{
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Attribute, "", "n3", newValue.ToString());
			return null;
		}
		public void Insertn3At(SchemaInt newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "n3", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the index-th n3 text with no IsNull test.
		/// </summary>
		public void Replacen3At(SchemaInt newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "n3", index, newValue.ToString());
		}
		#endregion // n3 Accessor methods

		#region n3 Collection
		/// <summary>
		/// Enumerable of SchemaInt values for n3, the last of the sixteen attribute collections.
		/// </summary>
		public class n3Collection : System.Collections.IEnumerable 
		{
			private entryType parent;
			public entryType Parent { set { parent = value; } }
			public n3Enumerator GetEnumerator()
			{
				return new n3Enumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class n3Enumerator : System.Collections.IEnumerator
		{
			int nIndex;
			entryType parent;
			public n3Enumerator(entryType par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Bounded by n3Count, reread on every call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.n3Count);
			}
			public SchemaInt Current
			{
				get
				{
					return(parent.Getn3At(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		} // End n3Enumerator class
		#endregion

		#region Collection parents setup
		/// <summary>
		/// Points each of the sixteen collections back at this object; every constructor calls it
		/// last, and code that assigns a new collection to one of the public fields must set that
		/// collection's Parent as well, or its enumerators will start with a null parent.
		/// </summary>
		void SetCollectionParents()
		{
			MytableNames.Parent = this;
			Myfrqtbls.Parent = this;
			MysettingNumbers.Parent = this;
			MynarrowBandOnlys.Parent = this;
			Myfrqsels.Parent = this;
			Myfins.Parent = this;
			MymultiplicationFactors.Parent = this;
			Mynumerators.Parent = this;
			Mydenominators.Parent = this;
			Myfouts.Parent = this;
			Mynfss.Parent = this;
			Myn1_lss.Parent = this;
			Myn1_hss.Parent = this;
			Myn2_lss.Parent = this;
			Myn2_hss.Parent = this;
			Myn3s.Parent = this;
		}
		#endregion // Collection parents setup

		#region Collections
		/// <summary>
		/// Public fields built by initializers, which run before any base constructor; because they
		/// are public and assignable, a parent link set here holds only as long as no caller swaps
		/// the instance, and the four-argument constructor replaces them all before linking.
		/// </summary>
		public tableNameCollection MytableNames = new tableNameCollection();
		public frqtblCollection Myfrqtbls = new frqtblCollection();
		public settingNumberCollection MysettingNumbers = new settingNumberCollection();
		public narrowBandOnlyCollection MynarrowBandOnlys = new narrowBandOnlyCollection();
		public frqselCollection Myfrqsels = new frqselCollection();
		public finCollection Myfins = new finCollection();
		public multiplicationFactorCollection MymultiplicationFactors = new multiplicationFactorCollection();
		public numeratorCollection Mynumerators = new numeratorCollection();
		public denominatorCollection Mydenominators = new denominatorCollection();
		public foutCollection Myfouts = new foutCollection();
		public nfsCollection Mynfss = new nfsCollection();
		public n1_lsCollection Myn1_lss = new n1_lsCollection();
		public n1_hsCollection Myn1_hss = new n1_hsCollection();
		public n2_lsCollection Myn2_lss = new n2_lsCollection();
		public n2_hsCollection Myn2_hss = new n2_hsCollection();
		public n3Collection Myn3s = new n3Collection();
		#endregion // Collections
	} // End entryType class
} // End frequencyTable namespace
