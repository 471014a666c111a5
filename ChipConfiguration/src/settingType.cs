/*
 * Wraps one XML DOM node describing a setting and gives typed access to six attributes (name,
 * longName, numberOfBits, hidden, readOnly, selfClearing) and three kinds of child element
 * (register, optionInformation, generalDescription). Every accessor reads or writes the DOM
 * through the inherited Dalnezo.Xml.Node helpers, keyed by node kind, an empty namespace and a
 * local name, so this class caches no values. Each item also has a nested collection and
 * enumerator pair that walks the live DOM by index, using the parent's count and indexed getter.
 * The parent link is set by SetCollectionParents, which every constructor calls. AdjustPrefix
 * walks the same items and recurses into register and optionInformation children.
 */
using System;
using System.Collections;
using System.Xml;
using Dalnezo.Types;

namespace ChipConfiguration
{
	/// <summary>
	/// Each item has static MinCount and MaxCount members. Attributes and optionInformation allow
	/// exactly one, register allows one or more, and generalDescription allows zero or one. None of
	/// the Add, Insert or Replace methods here check those limits, so staying within them is left
	/// to the caller.
	/// </summary>
	public class settingType : Dalnezo.Xml.Node
	{
		/// <summary>
		/// The collection fields hold no values, only a back-reference to this node, and
		/// enumerating one reads the DOM on demand. Until SetCollectionParents runs, that reference
		/// is null, and enumeration would throw NullReferenceException in MoveNext.
		/// </summary>
		public nameCollection Mynames = new nameCollection();
		public longNameCollection MylongNames = new longNameCollection();
		public numberOfBitsCollection MynumberOfBitss = new numberOfBitsCollection();
		public hiddenCollection Myhiddens = new hiddenCollection();
		/// <summary>
		/// This field and every readOnly2 member carry the 2 only in their names. Their DOM lookups
		/// all use the XML attribute called readOnly.
		/// </summary>
		public readOnly2Collection MyreadOnly2s = new readOnly2Collection();
		public selfClearingCollection MyselfClearings = new selfClearingCollection();
		/// <summary>
		/// Unlike the other items, register may repeat, so this collection can yield many entries.
		/// </summary>
		public registerCollection Myregisters = new registerCollection();
		public optionInformationCollection MyoptionInformations = new optionInformationCollection();
		public generalDescriptionCollection MygeneralDescriptions = new generalDescriptionCollection();

		#region Constructors
		/// <summary>
		/// These three constructors only pass the node to the base class and then link the
		/// collections. The XmlDocument and XmlNode forms differ only in what the base constructor
		/// receives.
		/// </summary>
		public settingType( System.Xml.XmlDocument doc ) : base( doc )
		{
			this.SetCollectionParents();
		}

		public settingType( System.Xml.XmlNode node ) : base( node )
		{
			this.SetCollectionParents();
		}

		public settingType( Dalnezo.Xml.Node node ) : base( node )
		{
			this.SetCollectionParents();
		}

		/// <summary>
		/// This overload asks the base class to create a node with the given namespace, prefix and
		/// name. It then replaces the collections built by the field initializers with new
		/// instances. SetCollectionParents must come after those assignments, or the new
		/// collections would keep a null parent.
		/// </summary>
		public settingType( Dalnezo.Xml.Document doc,string namespaceURI,string prefix,string name ) : base( doc, namespaceURI, prefix, name )
		{
			this.Mynames = new settingType.nameCollection();
			this.MylongNames = new settingType.longNameCollection();
			this.MynumberOfBitss = new settingType.numberOfBitsCollection();
			this.Myhiddens = new settingType.hiddenCollection();
			this.MyreadOnly2s = new settingType.readOnly2Collection();
			this.MyselfClearings = new settingType.selfClearingCollection();
			this.Myregisters = new settingType.registerCollection();
			this.MyoptionInformations = new settingType.optionInformationCollection();
			this.MygeneralDescriptions = new settingType.generalDescriptionCollection();
			this.SetCollectionParents();
		}
		#endregion // Constructors
				#region Common methods
		/// <summary>
		/// Walks the attributes first, passing false to InternalAdjustPrefix, then the child
		/// elements, passing true. For register and optionInformation, a temporary wrapper is built
		/// over each child so its own AdjustPrefix can handle that subtree. generalDescription
		/// holds only text, so it gets no recursive call. Each loop stops when GetDomNextChild
		/// returns null.
		/// </summary>
		public override void AdjustPrefix()
		{
			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Attribute, "", "name" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Attribute, "", "name", DOMNode ))
				InternalAdjustPrefix(DOMNode, false);

			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Attribute, "", "longName" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Attribute, "", "longName", DOMNode ))
				InternalAdjustPrefix(DOMNode, false);

			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Attribute, "", "numberOfBits" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Attribute, "", "numberOfBits", DOMNode ))
				InternalAdjustPrefix(DOMNode, false);

			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Attribute, "", "hidden" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Attribute, "", "hidden", DOMNode ))
				InternalAdjustPrefix(DOMNode, false);

			// The readOnly attribute is visited here under its XML name, the same one the
			// readOnly2 accessors use.
			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Attribute, "", "readOnly" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Attribute, "", "readOnly", DOMNode ))
				InternalAdjustPrefix(DOMNode, false);

			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Attribute, "", "selfClearing" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Attribute, "", "selfClearing", DOMNode ))
				InternalAdjustPrefix(DOMNode, false);

			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Element, "", "register" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Element, "", "register", DOMNode ))
			{
				InternalAdjustPrefix(DOMNode, true);
				// The wrapper exists only to make the recursive call and is dropped afterwards.
				registerType tmp = new registerType(DOMNode);
				tmp.AdjustPrefix();
			}

			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Element, "", "optionInformation" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Element, "", "optionInformation", DOMNode ))
			{
				InternalAdjustPrefix(DOMNode, true);
				optionInformationType tmp = new optionInformationType(DOMNode);
				tmp.AdjustPrefix();
			}

			for (System.Xml.XmlNode DOMNode = GetDomFirstChild( NodeType.Element, "", "generalDescription" ); DOMNode != null; DOMNode = GetDomNextChild( NodeType.Element, "", "generalDescription", DOMNode ))
				InternalAdjustPrefix(DOMNode, true);
		}

		public void SetXsiType()
		{
			// The cast throws InvalidCastException if this object wraps a node that is not an
			// element, such as an attribute.
			System.Xml.XmlElement el = (System.Xml.XmlElement)domNode;
			// Writes an xsi:type attribute with the value setting in the XML Schema instance
			// namespace. The prefix it gets depends on the declarations already in the document.
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "setting" );
		}
		#endregion	// Common
		#region name accessor methods
		/// <summary>
		/// The occurrence bounds are constants, exposed both as a method and as a static property
		/// that return the same value. name must occur exactly once.
		/// </summary>
		static public int GetnameMinCount()
		{
			return 1;
		}

		static public int nameMinCount 
		{
			get 
			{
				return 1;
			}
		}

		static public int GetnameMaxCount()
		{
			return 1;
		}

		static public int nameMaxCount 
		{
			get 
			{
				return 1;
			}
		}

		/// <summary>
		/// Counts attribute nodes named name in the empty namespace. On a well-formed element the
		/// result is 0 or 1, because XML forbids repeating an attribute on one element.
		/// </summary>
		public int GetnameCount()
		{
			return DomChildCount( NodeType.Attribute, "", "name" );
		}

		public int nameCount 
		{
			get 
			{
				return DomChildCount( NodeType.Attribute, "", "name" );
			}
		}

		public bool Hasname()
		{
			return HasDomChild( NodeType.Attribute, "", "name" );
		}

		/// <summary>
		/// Returns an empty value that is not tied to the DOM. It reaches the document only when
		/// passed to Addname, InsertnameAt or ReplacenameAt.
		/// </summary>
		public SchemaString Newname()
		{
			return new SchemaString();
		}


		/// <summary>
		/// Finds the attribute at the given position among those named name and wraps its string
		/// value. No range check happens here: an index past the count goes straight to
		/// GetDomChildAt and GetDomNodeValue, so the outcome depends on those helpers.
		/// </summary>
		public SchemaString GetnameAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt( NodeType.Attribute, "", "name", index )));
		}

		/// <summary>
		/// To walk with a cursor, start here, read with GetnameValueAtCursor, advance with
		/// GetAdvancednameCursor, and stop when the cursor is null. This is the same loop shape
		/// AdjustPrefix uses.
		/// </summary>
		public System.Xml.XmlNode GetStartingnameCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "name" );
		}

		public System.Xml.XmlNode GetAdvancednameCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Attribute, "", "name", curNode );
		}

		/// <summary>
		/// A null cursor means the walk has run past the end. Reading it raises XmlException rather
		/// than returning an empty value.
		/// </summary>
		public SchemaString GetnameValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Getname and the name property both read index 0, the only position the one-occurrence
		/// bound allows.
		/// </summary>
		public SchemaString Getname()
		{
			return GetnameAt(0);
		}

		public SchemaString name
		{
			get
			{
				return GetnameAt(0);
			}
		}

		public void RemovenameAt(int index)
		{
			RemoveDomChildAt( NodeType.Attribute, "", "name", index );
		}

		/// <summary>
		/// Removes only the first occurrence, which under the bound of one is the whole attribute.
		/// </summary>
		public void Removename()
		{
			RemovenameAt( 0 );
		}

		/// <summary>
		/// A value whose IsNull is true is ignored and null is returned, so the caller can tell
		/// that no node was added. Otherwise the value's ToString text is appended.
		/// </summary>
		public System.Xml.XmlNode Addname(SchemaString newValue)
		{
			if ( newValue.IsNull())
				return null;
			else
				return AppendDomChild( NodeType.Attribute, "", "name", newValue.ToString() );
		}

		/// <summary>
		/// Unlike Addname, this gives no signal when it skips a null value.
		/// </summary>
		public void InsertnameAt(SchemaString newValue, int index)
		{
			if ( ! newValue.IsNull())
				InsertDomChildAt( NodeType.Attribute, "", "name", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull check here, so a null value is written as whatever its ToString
		/// produces.
		/// </summary>
		public void ReplacenameAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt( NodeType.Attribute, "", "name", index, newValue.ToString());
		}

		#endregion
		#region name collection class
		/// <summary>
		/// An enumerable view over the parent's name attribute. GetEnumerator returns a new
		/// enumerator on each call, so two foreach loops over the same collection run
		/// independently.
		/// </summary>
		public class nameCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			/// <summary>
			/// There is no getter. The stored value is used only when GetEnumerator builds an
			/// enumerator.
			/// </summary>
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public nameEnumerator GetEnumerator()
			{
				return new nameEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region name enumerator class
		/// <summary>
		/// An index-based enumerator over the parent's live DOM. MoveNext re-reads the count and
		/// Current re-reads by index on every step. Adding or removing name attributes during a
		/// loop therefore shifts what later steps see, instead of raising an error.
		/// </summary>
		public class nameEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public nameEnumerator(settingType par)
			{
				this.parent = par;
				// An index of -1 places the enumerator before the first item, as IEnumerator
				// requires.
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Trace with one name attribute: the first call makes nIndex 0, and 0 &lt; 1 gives
			/// true. The second call makes it 1, and 1 &lt; 1 gives false. With no attribute, the
			/// first call already returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nameCount);
			}
			/// <summary>
			/// Reading Current before the first MoveNext asks the parent for index -1, and reading
			/// it after MoveNext returns false asks for an index equal to the count. No guard is
			/// applied here.
			/// </summary>
			public SchemaString Current
			{
				get
				{
					return(parent.GetnameAt(nIndex));
				}
			}
			/// <summary>
			/// The non-generic IEnumerator entry point returns the same SchemaString as an object.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // nameEnumerator class

		#endregion
		#region longName accessor methods
		/// <summary>
		/// longName has the same exactly-once bound and the same accessor pattern as name, applied
		/// to the attribute called longName.
		/// </summary>
		static public int GetlongNameMinCount()
		{
			return 1;
		}

		static public int longNameMinCount 
		{
			get 
			{
				return 1;
			}
		}

		static public int GetlongNameMaxCount()
		{
			return 1;
		}

		static public int longNameMaxCount 
		{
			get 
			{
				return 1;
			}
		}

		public int GetlongNameCount()
		{
			return DomChildCount( NodeType.Attribute, "", "longName" );
		}

		public int longNameCount 
		{
			get 
			{
				return DomChildCount( NodeType.Attribute, "", "longName" );
			}
		}

		public bool HaslongName()
		{
			return HasDomChild( NodeType.Attribute, "", "longName" );
		}

		public SchemaString NewlongName()
		{
			return new SchemaString();
		}


		/// <summary>
		/// Each call returns a new SchemaString built from the attribute's current text. A value
		/// the caller already holds does not reflect later edits to the DOM.
		/// </summary>
		public SchemaString GetlongNameAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt( NodeType.Attribute, "", "longName", index )));
		}

		public System.Xml.XmlNode GetStartinglongNameCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "longName" );
		}

		public System.Xml.XmlNode GetAdvancedlongNameCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Attribute, "", "longName", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException. A non-null cursor is read through its Value directly,
		/// not through GetDomNodeValue as the indexed getter does.
		/// </summary>
		public SchemaString GetlongNameValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		public SchemaString GetlongName()
		{
			return GetlongNameAt(0);
		}

		public SchemaString longName
		{
			get
			{
				return GetlongNameAt(0);
			}
		}

		public void RemovelongNameAt(int index)
		{
			RemoveDomChildAt( NodeType.Attribute, "", "longName", index );
		}

		public void RemovelongName()
		{
			RemovelongNameAt( 0 );
		}

		/// <summary>
		/// The append goes through the same IsNull check as the other attribute setters, and a
		/// non-null value becomes the attribute text via ToString.
		/// </summary>
		public System.Xml.XmlNode AddlongName(SchemaString newValue)
		{
			if ( newValue.IsNull())
				return null;
			else
				return AppendDomChild( NodeType.Attribute, "", "longName", newValue.ToString() );
		}

		public void InsertlongNameAt(SchemaString newValue, int index)
		{
			if ( ! newValue.IsNull())
				InsertDomChildAt( NodeType.Attribute, "", "longName", index, newValue.ToString());
		}

		public void ReplacelongNameAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt( NodeType.Attribute, "", "longName", index, newValue.ToString());
		}

		#endregion
		#region longName collection class
		public class longNameCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public longNameEnumerator GetEnumerator()
			{
				return new longNameEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region longName enumerator class
		/// <summary>
		/// The same live-index walk as nameEnumerator, driven by longNameCount and GetlongNameAt.
		/// </summary>
		public class longNameEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public longNameEnumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.longNameCount);
			}
			public SchemaString Current
			{
				get
				{
					return(parent.GetlongNameAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // longNameEnumerator class

		#endregion
		#region numberOfBits accessor methods
		/// <summary>
		/// numberOfBits must occur exactly once. Only its value type differs from name:
		/// numberOfBitsType instead of SchemaString.
		/// </summary>
		static public int GetnumberOfBitsMinCount()
		{
			return 1;
		}

		static public int numberOfBitsMinCount 
		{
			get 
			{
				return 1;
			}
		}

		static public int GetnumberOfBitsMaxCount()
		{
			return 1;
		}

		static public int numberOfBitsMaxCount 
		{
			get 
			{
				return 1;
			}
		}

		public int GetnumberOfBitsCount()
		{
			return DomChildCount( NodeType.Attribute, "", "numberOfBits" );
		}

		public int numberOfBitsCount 
		{
			get 
			{
				return DomChildCount( NodeType.Attribute, "", "numberOfBits" );
			}
		}

		public bool HasnumberOfBits()
		{
			return HasDomChild( NodeType.Attribute, "", "numberOfBits" );
		}

		/// <summary>
		/// Returns a default numberOfBitsType with no link to the DOM. AddnumberOfBits writes it
		/// only if its IsNull is false.
		/// </summary>
		public numberOfBitsType NewnumberOfBits()
		{
			return new numberOfBitsType();
		}


		/// <summary>
		/// The attribute text is handed to the numberOfBitsType string constructor, so any
		/// interpretation or validation of that text happens in that type, not in this class.
		/// </summary>
		public numberOfBitsType GetnumberOfBitsAt(int index)
		{
			return new numberOfBitsType(GetDomNodeValue(GetDomChildAt( NodeType.Attribute, "", "numberOfBits", index )));
		}

		public System.Xml.XmlNode GetStartingnumberOfBitsCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "numberOfBits" );
		}

		public System.Xml.XmlNode GetAdvancednumberOfBitsCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Attribute, "", "numberOfBits", curNode );
		}

		/// <summary>
		/// Reads curNode.Value directly, while GetnumberOfBitsAt goes through GetDomNodeValue.
		/// </summary>
		public numberOfBitsType GetnumberOfBitsValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new numberOfBitsType(curNode.Value);
		}

		public numberOfBitsType GetnumberOfBits()
		{
			return GetnumberOfBitsAt(0);
		}

		public numberOfBitsType numberOfBits
		{
			get
			{
				return GetnumberOfBitsAt(0);
			}
		}

		public void RemovenumberOfBitsAt(int index)
		{
			RemoveDomChildAt( NodeType.Attribute, "", "numberOfBits", index );
		}

		public void RemovenumberOfBits()
		{
			RemovenumberOfBitsAt( 0 );
		}

		/// <summary>
		/// The typed value is turned back into attribute text with ToString, the reverse of the
		/// string constructor used when reading.
		/// </summary>
		public System.Xml.XmlNode AddnumberOfBits(numberOfBitsType newValue)
		{
			if ( newValue.IsNull())
				return null;
			else
				return AppendDomChild( NodeType.Attribute, "", "numberOfBits", newValue.ToString() );
		}

		public void InsertnumberOfBitsAt(numberOfBitsType newValue, int index)
		{
			if ( ! newValue.IsNull())
				InsertDomChildAt( NodeType.Attribute, "", "numberOfBits", index, newValue.ToString());
		}

		public void ReplacenumberOfBitsAt(numberOfBitsType newValue, int index)
		{
			ReplaceDomChildAt( NodeType.Attribute, "", "numberOfBits", index, newValue.ToString());
		}

		#endregion
		#region numberOfBits collection class
		public class numberOfBitsCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public numberOfBitsEnumerator GetEnumerator()
			{
				return new numberOfBitsEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region numberOfBits enumerator class
		/// <summary>
		/// Yields numberOfBitsType values, each built from the attribute text at the current index.
		/// </summary>
		public class numberOfBitsEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public numberOfBitsEnumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.numberOfBitsCount);
			}
			public numberOfBitsType Current
			{
				get
				{
					return(parent.GetnumberOfBitsAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // numberOfBitsEnumerator class

		#endregion
		#region hidden accessor methods
		/// <summary>
		/// hidden is a required single attribute whose text is read and written through
		/// SchemaBoolean.
		/// </summary>
		static public int GethiddenMinCount()
		{
			return 1;
		}

		static public int hiddenMinCount 
		{
			get 
			{
				return 1;
			}
		}

		static public int GethiddenMaxCount()
		{
			return 1;
		}

		static public int hiddenMaxCount 
		{
			get 
			{
				return 1;
			}
		}

		public int GethiddenCount()
		{
			return DomChildCount( NodeType.Attribute, "", "hidden" );
		}

		public int hiddenCount 
		{
			get 
			{
				return DomChildCount( NodeType.Attribute, "", "hidden" );
			}
		}

		public bool Hashidden()
		{
			return HasDomChild( NodeType.Attribute, "", "hidden" );
		}

		public SchemaBoolean Newhidden()
		{
			return new SchemaBoolean();
		}


		/// <summary>
		/// Wraps the attribute text in SchemaBoolean. Turning that text into a boolean is done by
		/// that type.
		/// </summary>
		public SchemaBoolean GethiddenAt(int index)
		{
			return new SchemaBoolean(GetDomNodeValue(GetDomChildAt( NodeType.Attribute, "", "hidden", index )));
		}

		public System.Xml.XmlNode GetStartinghiddenCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "hidden" );
		}

		public System.Xml.XmlNode GetAdvancedhiddenCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Attribute, "", "hidden", curNode );
		}

		public SchemaBoolean GethiddenValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new SchemaBoolean(curNode.Value);
		}

		public SchemaBoolean Gethidden()
		{
			return GethiddenAt(0);
		}

		public SchemaBoolean hidden
		{
			get
			{
				return GethiddenAt(0);
			}
		}

		public void RemovehiddenAt(int index)
		{
			RemoveDomChildAt( NodeType.Attribute, "", "hidden", index );
		}

		public void Removehidden()
		{
			RemovehiddenAt( 0 );
		}

		/// <summary>
		/// The boolean is written back through ToString, so the stored text is whatever form
		/// SchemaBoolean produces.
		/// </summary>
		public System.Xml.XmlNode Addhidden(SchemaBoolean newValue)
		{
			if ( newValue.IsNull())
				return null;
			else
				return AppendDomChild( NodeType.Attribute, "", "hidden", newValue.ToString() );
		}

		public void InserthiddenAt(SchemaBoolean newValue, int index)
		{
			if ( ! newValue.IsNull())
				InsertDomChildAt( NodeType.Attribute, "", "hidden", index, newValue.ToString());
		}

		public void ReplacehiddenAt(SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt( NodeType.Attribute, "", "hidden", index, newValue.ToString());
		}

		#endregion
		#region hidden collection class
		public class hiddenCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public hiddenEnumerator GetEnumerator()
			{
				return new hiddenEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region hidden enumerator class
		/// <summary>
		/// The same live-index walk over the hidden attribute, yielding SchemaBoolean values.
		/// </summary>
		public class hiddenEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public hiddenEnumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.hiddenCount);
			}
			public SchemaBoolean Current
			{
				get
				{
					return(parent.GethiddenAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // hiddenEnumerator class

		#endregion
		#region readOnly accessor methods
		/// <summary>
		/// The bounds and accessors below mirror those for hidden, but every DOM lookup uses the
		/// readOnly attribute.
		/// </summary>
		static public int GetreadOnly2MinCount()
		{
			return 1;
		}

		static public int readOnly2MinCount 
		{
			get 
			{
				return 1;
			}
		}

		static public int GetreadOnly2MaxCount()
		{
			return 1;
		}

		static public int readOnly2MaxCount 
		{
			get 
			{
				return 1;
			}
		}

		public int GetreadOnly2Count()
		{
			return DomChildCount( NodeType.Attribute, "", "readOnly" );
		}

		public int readOnly2Count 
		{
			get 
			{
				return DomChildCount( NodeType.Attribute, "", "readOnly" );
			}
		}

		public bool HasreadOnly2()
		{
			return HasDomChild( NodeType.Attribute, "", "readOnly" );
		}

		public SchemaBoolean NewreadOnly2()
		{
			return new SchemaBoolean();
		}


		/// <summary>
		/// Index 0 is the only position that can exist on a well-formed element, because an
		/// attribute name cannot repeat on one element.
		/// </summary>
		public SchemaBoolean GetreadOnly2At(int index)
		{
			return new SchemaBoolean(GetDomNodeValue(GetDomChildAt( NodeType.Attribute, "", "readOnly", index )));
		}

		public System.Xml.XmlNode GetStartingreadOnly2Cursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "readOnly" );
		}

		public System.Xml.XmlNode GetAdvancedreadOnly2Cursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Attribute, "", "readOnly", curNode );
		}

		public SchemaBoolean GetreadOnly2ValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new SchemaBoolean(curNode.Value);
		}

		public SchemaBoolean GetreadOnly2()
		{
			return GetreadOnly2At(0);
		}

		public SchemaBoolean readOnly2
		{
			get
			{
				return GetreadOnly2At(0);
			}
		}

		public void RemovereadOnly2At(int index)
		{
			RemoveDomChildAt( NodeType.Attribute, "", "readOnly", index );
		}

		public void RemovereadOnly2()
		{
			RemovereadOnly2At( 0 );
		}

		/// <summary>
		/// A null value adds nothing and returns null. Otherwise the readOnly attribute is appended
		/// with the value's ToString text.
		/// </summary>
		public System.Xml.XmlNode AddreadOnly2(SchemaBoolean newValue)
		{
			if ( newValue.IsNull())
				return null;
			else
				return AppendDomChild( NodeType.Attribute, "", "readOnly", newValue.ToString() );
		}

		public void InsertreadOnly2At(SchemaBoolean newValue, int index)
		{
			if ( ! newValue.IsNull())
				InsertDomChildAt( NodeType.Attribute, "", "readOnly", index, newValue.ToString());
		}

		public void ReplacereadOnly2At(SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt( NodeType.Attribute, "", "readOnly", index, newValue.ToString());
		}

		#endregion
		#region readOnly collection class
		public class readOnly2Collection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public readOnly2Enumerator GetEnumerator()
			{
				return new readOnly2Enumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region readOnly enumerator class
		/// <summary>
		/// Walks the readOnly attribute through readOnly2Count and GetreadOnly2At.
		/// </summary>
		public class readOnly2Enumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public readOnly2Enumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.readOnly2Count);
			}
			public SchemaBoolean Current
			{
				get
				{
					return(parent.GetreadOnly2At(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // readOnly2Enumerator class

		#endregion
		#region selfClearing accessor methods
		/// <summary>
		/// selfClearing follows the same pattern as hidden: exactly one attribute, with its value
		/// handled as SchemaBoolean.
		/// </summary>
		static public int GetselfClearingMinCount()
		{
			return 1;
		}

		static public int selfClearingMinCount 
		{
			get 
			{
				return 1;
			}
		}

		static public int GetselfClearingMaxCount()
		{
			return 1;
		}

		static public int selfClearingMaxCount 
		{
			get 
			{
				return 1;
			}
		}

		public int GetselfClearingCount()
		{
			return DomChildCount( NodeType.Attribute, "", "selfClearing" );
		}

		public int selfClearingCount 
		{
			get 
			{
				return DomChildCount( NodeType.Attribute, "", "selfClearing" );
			}
		}

		public bool HasselfClearing()
		{
			return HasDomChild( NodeType.Attribute, "", "selfClearing" );
		}

		public SchemaBoolean NewselfClearing()
		{
			return new SchemaBoolean();
		}


		/// <summary>
		/// Reads the selfClearing attribute at the given position through GetDomNodeValue and wraps
		/// the text in SchemaBoolean.
		/// </summary>
		public SchemaBoolean GetselfClearingAt(int index)
		{
			return new SchemaBoolean(GetDomNodeValue(GetDomChildAt( NodeType.Attribute, "", "selfClearing", index )));
		}

		public System.Xml.XmlNode GetStartingselfClearingCursor()
		{
			return GetDomFirstChild( NodeType.Attribute, "", "selfClearing" );
		}

		public System.Xml.XmlNode GetAdvancedselfClearingCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Attribute, "", "selfClearing", curNode );
		}

		public SchemaBoolean GetselfClearingValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new SchemaBoolean(curNode.Value);
		}

		public SchemaBoolean GetselfClearing()
		{
			return GetselfClearingAt(0);
		}

		public SchemaBoolean selfClearing
		{
			get
			{
				return GetselfClearingAt(0);
			}
		}

		public void RemoveselfClearingAt(int index)
		{
			RemoveDomChildAt( NodeType.Attribute, "", "selfClearing", index );
		}

		public void RemoveselfClearing()
		{
			RemoveselfClearingAt( 0 );
		}

		/// <summary>
		/// The same IsNull check as the other boolean setters: nothing is added, and null is
		/// returned, when the value is null.
		/// </summary>
		public System.Xml.XmlNode AddselfClearing(SchemaBoolean newValue)
		{
			if ( newValue.IsNull())
				return null;
			else
				return AppendDomChild( NodeType.Attribute, "", "selfClearing", newValue.ToString() );
		}

		public void InsertselfClearingAt(SchemaBoolean newValue, int index)
		{
			if ( ! newValue.IsNull())
				InsertDomChildAt( NodeType.Attribute, "", "selfClearing", index, newValue.ToString());
		}

		public void ReplaceselfClearingAt(SchemaBoolean newValue, int index)
		{
			ReplaceDomChildAt( NodeType.Attribute, "", "selfClearing", index, newValue.ToString());
		}

		#endregion
		#region selfClearing collection class
		public class selfClearingCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public selfClearingEnumerator GetEnumerator()
			{
				return new selfClearingEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region selfClearing enumerator class
		/// <summary>
		/// The same live-index walk over the selfClearing attribute.
		/// </summary>
		public class selfClearingEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public selfClearingEnumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.selfClearingCount);
			}
			public SchemaBoolean Current
			{
				get
				{
					return(parent.GetselfClearingAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // selfClearingEnumerator class

		#endregion
		#region register accessor methods
		static public int GetregisterMinCount()
		{
			return 1;
		}

		static public int registerMinCount 
		{
			get 
			{
				return 1;
			}
		}

		/// <summary>
		/// int.MaxValue stands for no upper limit, so register may repeat any number of times above
		/// its minimum of one.
		/// </summary>
		static public int GetregisterMaxCount()
		{
			return int.MaxValue;
		}

		static public int registerMaxCount 
		{
			get 
			{
				return int.MaxValue;
			}
		}

		/// <summary>
		/// Counts child elements rather than attributes, so several register entries can exist and
		/// the enumerator can yield many.
		/// </summary>
		public int GetregisterCount()
		{
			return DomChildCount( NodeType.Element, "", "register" );
		}

		public int registerCount 
		{
			get 
			{
				return DomChildCount( NodeType.Element, "", "register" );
			}
		}

		public bool Hasregister()
		{
			return HasDomChild( NodeType.Element, "", "register" );
		}

		/// <summary>
		/// Creates an element named register, with an empty namespace, in the same owner document
		/// and wraps it as a registerType. CreateElement does not place the element in the tree. It
		/// becomes part of this setting only through Addregister, InsertregisterAt or
		/// ReplaceregisterAt.
		/// </summary>
		public registerType Newregister()
		{
			return new registerType(domNode.OwnerDocument.CreateElement( "register", "" ));
		}


		/// <summary>
		/// The wrapper is built over the child element itself, not over a text value as the
		/// attribute accessors do.
		/// </summary>
		public registerType GetregisterAt(int index)
		{
			return new registerType(GetDomChildAt( NodeType.Element, "", "register", index ));
		}

		public System.Xml.XmlNode GetStartingregisterCursor()
		{
			return GetDomFirstChild( NodeType.Element, "", "register" );
		}

		public System.Xml.XmlNode GetAdvancedregisterCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Element, "", "register", curNode );
		}

		/// <summary>
		/// Returns a wrapper over the cursor node. A null cursor raises XmlException, so test for
		/// null before calling.
		/// </summary>
		public registerType GetregisterValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new registerType( curNode );
		}

		/// <summary>
		/// Getregister and the register property return only the first of possibly many registers.
		/// Use GetregisterAt or the collection for the others.
		/// </summary>
		public registerType Getregister()
		{
			return GetregisterAt(0);
		}

		public registerType register
		{
			get
			{
				return GetregisterAt( 0 );
			}
		}

		public void RemoveregisterAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "", "register", index );
		}

		/// <summary>
		/// Unlike the single-item Remove methods, this loops until Hasregister is false, removing
		/// index 0 each time. With three registers it removes three times and stops; with none, the
		/// loop body never runs.
		/// </summary>
		public void Removeregister()
		{
			while (Hasregister()) RemoveregisterAt( 0 );
		}

		/// <summary>
		/// There is no IsNull check here, so the registerType is passed to AppendDomElement as it
		/// is.
		/// </summary>
		public System.Xml.XmlNode Addregister(registerType newValue)
		{
			return AppendDomElement("", "register", newValue);
		}

		public void InsertregisterAt(registerType newValue, int index)
		{
			InsertDomElementAt("", "register", index, newValue );
		}

		public void ReplaceregisterAt(registerType newValue, int index)
		{
			ReplaceDomElementAt("", "register", index, newValue);
		}

		#endregion
		#region register collection class
		public class registerCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public registerEnumerator GetEnumerator()
			{
				return new registerEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region register enumerator class
		/// <summary>
		/// Adding or removing registers while enumerating shifts positions under the live index. A
		/// loop that removes the current entry skips the one after it, because that entry moves
		/// into the index just used.
		/// </summary>
		public class registerEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public registerEnumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.registerCount);
			}
			public registerType Current
			{
				get
				{
					return(parent.GetregisterAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // registerEnumerator class

		#endregion
		#region optionInformation accessor methods
		static public int GetoptionInformationMinCount()
		{
			return 1;
		}

		static public int optionInformationMinCount 
		{
			get 
			{
				return 1;
			}
		}

		/// <summary>
		/// optionInformation is a required element that occurs exactly once, but it is accessed as
		/// a wrapped node, like register.
		/// </summary>
		static public int GetoptionInformationMaxCount()
		{
			return 1;
		}

		static public int optionInformationMaxCount 
		{
			get 
			{
				return 1;
			}
		}

		public int GetoptionInformationCount()
		{
			return DomChildCount( NodeType.Element, "", "optionInformation" );
		}

		public int optionInformationCount 
		{
			get 
			{
				return DomChildCount( NodeType.Element, "", "optionInformation" );
			}
		}

		public bool HasoptionInformation()
		{
			return HasDomChild( NodeType.Element, "", "optionInformation" );
		}

		/// <summary>
		/// Builds an optionInformation element in the owner document that is not yet attached, just
		/// as Newregister does.
		/// </summary>
		public optionInformationType NewoptionInformation()
		{
			return new optionInformationType(domNode.OwnerDocument.CreateElement( "optionInformation", "" ));
		}


		public optionInformationType GetoptionInformationAt(int index)
		{
			// Wraps the optionInformation child element found at the given position among children
			// with that name.
			return new optionInformationType(GetDomChildAt( NodeType.Element, "", "optionInformation", index ));
		}

		public System.Xml.XmlNode GetStartingoptionInformationCursor()
		{
			return GetDomFirstChild( NodeType.Element, "", "optionInformation" );
		}

		public System.Xml.XmlNode GetAdvancedoptionInformationCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Element, "", "optionInformation", curNode );
		}

		public optionInformationType GetoptionInformationValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new optionInformationType( curNode );
		}

		public optionInformationType GetoptionInformation()
		{
			return GetoptionInformationAt(0);
		}

		public optionInformationType optionInformation
		{
			get
			{
				return GetoptionInformationAt( 0 );
			}
		}

		public void RemoveoptionInformationAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "", "optionInformation", index );
		}

		/// <summary>
		/// Removes only the first occurrence, matching the bound of one. Compare Removeregister,
		/// which removes all of them.
		/// </summary>
		public void RemoveoptionInformation()
		{
			RemoveoptionInformationAt( 0 );
		}

		/// <summary>
		/// The wrapped element is handed to AppendDomElement with no IsNull check.
		/// </summary>
		public System.Xml.XmlNode AddoptionInformation(optionInformationType newValue)
		{
			return AppendDomElement("", "optionInformation", newValue);
		}

		public void InsertoptionInformationAt(optionInformationType newValue, int index)
		{
			InsertDomElementAt("", "optionInformation", index, newValue );
		}

		public void ReplaceoptionInformationAt(optionInformationType newValue, int index)
		{
			ReplaceDomElementAt("", "optionInformation", index, newValue);
		}

		#endregion
		#region optionInformation collection class
		public class optionInformationCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public optionInformationEnumerator GetEnumerator()
			{
				return new optionInformationEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region optionInformation enumerator class
		/// <summary>
		/// The same live-index walk, yielding optionInformationType wrappers built over each
		/// element.
		/// </summary>
		public class optionInformationEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public optionInformationEnumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.optionInformationCount);
			}
			public optionInformationType Current
			{
				get
				{
					return(parent.GetoptionInformationAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // optionInformationEnumerator class

		#endregion
		#region generalDescription accessor methods
		/// <summary>
		/// A minimum of 0 makes generalDescription optional. Check HasgeneralDescription before
		/// reading index 0.
		/// </summary>
		static public int GetgeneralDescriptionMinCount()
		{
			return 0;
		}

		static public int generalDescriptionMinCount 
		{
			get 
			{
				return 0;
			}
		}

		static public int GetgeneralDescriptionMaxCount()
		{
			return 1;
		}

		static public int generalDescriptionMaxCount 
		{
			get 
			{
				return 1;
			}
		}

		public int GetgeneralDescriptionCount()
		{
			return DomChildCount( NodeType.Element, "", "generalDescription" );
		}

		public int generalDescriptionCount 
		{
			get 
			{
				return DomChildCount( NodeType.Element, "", "generalDescription" );
			}
		}

		public bool HasgeneralDescription()
		{
			return HasDomChild( NodeType.Element, "", "generalDescription" );
		}

		/// <summary>
		/// generalDescription is an element, but its value is handled as text through SchemaString,
		/// like the attributes.
		/// </summary>
		public SchemaString NewgeneralDescription()
		{
			return new SchemaString();
		}


		public SchemaString GetgeneralDescriptionAt(int index)
		{
			// The indexed path reads the element through GetDomNodeValue, unlike the cursor path
			// below.
			return new SchemaString(GetDomNodeValue(GetDomChildAt( NodeType.Element, "", "generalDescription", index )));
		}

		public System.Xml.XmlNode GetStartinggeneralDescriptionCursor()
		{
			return GetDomFirstChild( NodeType.Element, "", "generalDescription" );
		}

		public System.Xml.XmlNode GetAdvancedgeneralDescriptionCursor( System.Xml.XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Element, "", "generalDescription", curNode );
		}

		/// <summary>
		/// Reads InnerText of the cursor element, which joins the text of all its descendants.
		/// </summary>
		public SchemaString GetgeneralDescriptionValueAtCursor( System.Xml.XmlNode curNode )
		{
			if( curNode == null )
				throw new Dalnezo.Xml.XmlException("Out of range");

			return new SchemaString(curNode.InnerText);
		}

		public SchemaString GetgeneralDescription()
		{
			return GetgeneralDescriptionAt(0);
		}

		public SchemaString generalDescription
		{
			get
			{
				return GetgeneralDescriptionAt(0);
			}
		}

		public void RemovegeneralDescriptionAt(int index)
		{
			RemoveDomChildAt( NodeType.Element, "", "generalDescription", index );
		}

		public void RemovegeneralDescription()
		{
			RemovegeneralDescriptionAt( 0 );
		}

		/// <summary>
		/// AppendDomChild is given NodeType.Element here, so it is asked for a child element
		/// holding the value's ToString text rather than an attribute.
		/// </summary>
		public System.Xml.XmlNode AddgeneralDescription(SchemaString newValue)
		{
			if ( newValue.IsNull())
				return null;
			else
				return AppendDomChild( NodeType.Element, "", "generalDescription", newValue.ToString() );
		}

		public void InsertgeneralDescriptionAt(SchemaString newValue, int index)
		{
			if ( ! newValue.IsNull())
				InsertDomChildAt( NodeType.Element, "", "generalDescription", index, newValue.ToString());
		}

		/// <summary>
		/// As with the attribute setters, Replace skips the IsNull check that Add and Insert apply.
		/// </summary>
		public void ReplacegeneralDescriptionAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt( NodeType.Element, "", "generalDescription", index, newValue.ToString());
		}

		#endregion
		#region generalDescription collection class
		public class generalDescriptionCollection : System.Collections.IEnumerable
		{
			private settingType parent;
			public settingType Parent
			{
				set
				{
					this.parent = value;
				}
			}
			public generalDescriptionEnumerator GetEnumerator()
			{
				return new generalDescriptionEnumerator(this.parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
			{
				return GetEnumerator();
			}
		}
		#endregion

		#region generalDescription enumerator class
		/// <summary>
		/// The same live-index walk over generalDescription elements. It yields nothing when the
		/// optional element is absent.
		/// </summary>
		public class generalDescriptionEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private settingType parent;
			public generalDescriptionEnumerator(settingType par)
			{
				this.parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.generalDescriptionCount);
			}
			public SchemaString Current
			{
				get
				{
					return(parent.GetgeneralDescriptionAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		} // generalDescriptionEnumerator class

		#endregion

		/// <summary>
		/// Links every collection to this node, and every constructor ends with this call. Without
		/// it, each collection's parent stays null, and the first MoveNext on one of its
		/// enumerators throws NullReferenceException when reading the count.
		/// </summary>
		private void SetCollectionParents()
		{
			Mynames.Parent = this;
			MylongNames.Parent = this;
			MynumberOfBitss.Parent = this;
			Myhiddens.Parent = this;
			MyreadOnly2s.Parent = this;
			MyselfClearings.Parent = this;
			Myregisters.Parent = this;
			MyoptionInformations.Parent = this;
			MygeneralDescriptions.Parent = this;
		}
	} // settingType class
} // namespace
