/*
 * Wraps one XML element describing a pin. It gives typed read, write, remove and iterate access to
 * six attributes (name, address, mask, startBit, pinNumber, longName), to repeated pinOption child
 * elements and to an optional generalDescription child element. Accessors read and write the DOM
 * directly through helpers inherited from Dalnezo.Xml.Node, so the wrapper keeps no copies of the
 * values. Each nested collection holds a back-reference to this wrapper, set by
 * SetCollectionParents, so callers can foreach over an item. AdjustPrefix walks the same
 * attributes and elements and descends into every pinOption.
 */
namespace ChipConfiguration {
using System;
using System.Xml;
using System.Collections;
using Dalnezo.Xml;
using Dalnezo.Types;












public class pinDescriptionType : Dalnezo.Xml.Node {
	/// <summary>
	/// These collections hold no items of their own. They are views over the DOM and work only
	/// after SetCollectionParents has pointed them back at this instance.
	/// </summary>
	public nameCollection Mynames = new nameCollection();
	public addressCollection Myaddresss = new addressCollection();
	public maskCollection Mymasks = new maskCollection();
	public startBitCollection MystartBits = new startBitCollection();
	public pinNumberCollection MypinNumbers = new pinNumberCollection();
	public longNameCollection MylongNames = new longNameCollection();
	/// <summary>
	/// Enumerating this collection yields pinOptionType wrappers over the existing child elements,
	/// not copies.
	/// </summary>
	public pinOptionCollection MypinOptions = new pinOptionCollection();
	public generalDescriptionCollection MygeneralDescriptions = new generalDescriptionCollection();

	/// <summary>
	/// Each constructor ends with SetCollectionParents. The collections created by the field
	/// initializers start with no parent, so their enumerators would dereference null on the first
	/// MoveNext.
	/// </summary>
	public pinDescriptionType(XmlDocument doc) : base(doc) { SetCollectionParents();}
	public pinDescriptionType(XmlNode node) : base(node) { SetCollectionParents();}
	public pinDescriptionType(Node node) : base(node) { SetCollectionParents();}
	/// <summary>
	/// Builds a new node through the base constructor, then replaces all eight collections with
	/// fresh ones. The parent wiring has to come after this replacement, or the new collections
	/// would be left without a parent.
	/// </summary>
	public pinDescriptionType(Dalnezo.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
		Mynames = new nameCollection();
		Myaddresss = new addressCollection();
		Mymasks = new maskCollection();
		MystartBits = new startBitCollection();
		MypinNumbers = new pinNumberCollection();
		MylongNames = new longNameCollection();
		MypinOptions = new pinOptionCollection();
		MygeneralDescriptions = new generalDescriptionCollection();
		SetCollectionParents();
	}
	/// <summary>
	/// Normalises prefixes for every attribute and element this type maps. Attribute nodes go to
	/// InternalAdjustPrefix with false and element nodes with true. Only pinOption elements are
	/// then recursed into, because generalDescription is read and written here as plain text.
	/// </summary>
	public override void AdjustPrefix() {
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "name"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "name", DOMNode)){
			InternalAdjustPrefix(DOMNode, false);
		}
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "address"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "address", DOMNode)){
			InternalAdjustPrefix(DOMNode, false);
		}
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "mask"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "mask", DOMNode)){
			InternalAdjustPrefix(DOMNode, false);
		}
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "startBit"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "startBit", DOMNode)){
			InternalAdjustPrefix(DOMNode, false);
		}
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "pinNumber"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "pinNumber", DOMNode)){
			InternalAdjustPrefix(DOMNode, false);
		}
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Attribute, "", "longName"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Attribute, "", "longName", DOMNode)){
			InternalAdjustPrefix(DOMNode, false);
		}
		// A throwaway pinOptionType wrapper is made for each matching element only to run that
		// element's own AdjustPrefix, so the whole pinOption subtree is adjusted.
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "pinOption"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "pinOption", DOMNode)){
			InternalAdjustPrefix(DOMNode, true);
			new pinOptionType(DOMNode).AdjustPrefix();
		}
		for (XmlNode DOMNode = GetDomFirstChild(NodeType.Element, "", "generalDescription"); DOMNode != null; DOMNode = GetDomNextChild(NodeType.Element, "", "generalDescription", DOMNode)){
			InternalAdjustPrefix(DOMNode, true);
		}
	}
	/// <summary>
	/// Sets the type attribute in the XML Schema instance namespace to pinDescription. The cast
	/// throws InvalidCastException when the wrapped node is not an element, for instance when this
	/// object was built over an XmlDocument.
	/// </summary>
	public void SetXsiType() {
		XmlElement domElemNode = (XmlElement)domNode;
		domElemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "pinDescription");
	}

	// name accessor methods
	public static int GetnameMinCount() {
		// Schema bounds for name: exactly one. These static bounds are informational; none of the
		// add, insert, replace or remove methods in this class checks them.
		return 1;
	}
	public static int nameMinCount {
		get {
			return 1;
		}
	}

	public static int GetnameMaxCount() {
		return 1;
	}
	public static int nameMaxCount {
		get {
			return 1;
		}
	}

	/// <summary>
	/// Counts name attributes on the element. XML allows an attribute name only once per element,
	/// so a result of 0 means the required value is missing.
	/// </summary>
	public int GetnameCount() {
		return DomChildCount(NodeType.Attribute, "", "name");
	}
	public int nameCount {
		get {
			return DomChildCount(NodeType.Attribute, "", "name");
		}
	}

	public bool Hasname() {
		return HasDomChild(NodeType.Attribute, "", "name");
	}

	/// <summary>
	/// Returns an empty SchemaString for the caller to fill before passing it to Addname; nothing
	/// is attached to the DOM here.
	/// </summary>
	public SchemaString Newname() {
		return new SchemaString();
	}
	/// <summary>
	/// Reads the index-th matching attribute's text and parses it into a SchemaString. Getname and
	/// the name property are this call with index 0.
	/// </summary>
	public SchemaString GetnameAt(int index)  {
		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "name", index)));
	}

	/// <summary>
	/// Cursor walk: start here, read with GetnameValueAtCursor, and advance with
	/// GetAdvancednameCursor until it returns null. A null start means the attribute is absent.
	/// </summary>
	public XmlNode GetStartingnameCursor() {
		return GetDomFirstChild(NodeType.Attribute, "", "name");
	}

	public XmlNode GetAdvancednameCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Attribute, "", "name", curNode);
	}

	/// <summary>
	/// A null cursor, which is what the walk yields past the last match, throws XmlException rather
	/// than returning an empty value.
	/// </summary>
	public SchemaString GetnameValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new SchemaString(curNode.Value);
	}
	public SchemaString Getname()  {
		return GetnameAt(0);
	}
	public SchemaString name {
		get {
			return GetnameAt(0);
		}
	}

	public void RemovenameAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "name", index);
	}
	/// <summary>
	/// Removes index 0 only, which is the whole of this single-valued attribute.
	/// </summary>
	public void Removename() {
		RemovenameAt(0);
	}

	/// <summary>
	/// A value whose IsNull is true is not written, and null is returned instead of the new node,
	/// so callers should check the result.
	/// </summary>
	public XmlNode Addname(SchemaString newValue) {
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Attribute, "", "name", newValue.ToString());
		else
			return null;
	}
	/// <summary>
	/// A null value is ignored without any signal to the caller.
	/// </summary>
	public void InsertnameAt(SchemaString newValue, int index) {
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Attribute, "", "name", index, newValue.ToString());
	}
	/// <summary>
	/// Unlike Addname and InsertnameAt, there is no IsNull check, so whatever ToString returns for
	/// the value is written.
	/// </summary>
	public void ReplacenameAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "name", index, newValue.ToString());
	}
	// address accessor methods
	public static int GetaddressMinCount() {
		// address, mask and startBit follow the same pattern as name but carry SchemaInt values,
		// each with exactly one occurrence.
		return 1;
	}
	public static int addressMinCount {
		get {
			return 1;
		}
	}

	public static int GetaddressMaxCount() {
		return 1;
	}
	public static int addressMaxCount {
		get {
			return 1;
		}
	}

	public int GetaddressCount() {
		return DomChildCount(NodeType.Attribute, "", "address");
	}
	public int addressCount {
		get {
			return DomChildCount(NodeType.Attribute, "", "address");
		}
	}

	public bool Hasaddress() {
		return HasDomChild(NodeType.Attribute, "", "address");
	}

	public SchemaInt Newaddress() {
		return new SchemaInt();
	}
	/// <summary>
	/// The attribute text is parsed into SchemaInt, so a non-numeric value in the document surfaces
	/// only when this is read.
	/// </summary>
	public SchemaInt GetaddressAt(int index)  {
		return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "address", index)));
	}

	public XmlNode GetStartingaddressCursor() {
		return GetDomFirstChild(NodeType.Attribute, "", "address");
	}

	public XmlNode GetAdvancedaddressCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Attribute, "", "address", curNode);
	}

	public SchemaInt GetaddressValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new SchemaInt(curNode.Value);
	}
	public SchemaInt Getaddress()  {
		return GetaddressAt(0);
	}
	public SchemaInt address {
		get {
			return GetaddressAt(0);
		}
	}

	public void RemoveaddressAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "address", index);
	}
	public void Removeaddress() {
		RemoveaddressAt(0);
	}

	/// <summary>
	/// Null values are skipped and null is returned, as in Addname.
	/// </summary>
	public XmlNode Addaddress(SchemaInt newValue) {
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Attribute, "", "address", newValue.ToString());
		else
			return null;
	}
	public void InsertaddressAt(SchemaInt newValue, int index) {
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Attribute, "", "address", index, newValue.ToString());
	}
	/// <summary>
	/// No IsNull check here, unlike AddaddressAt and InsertaddressAt.
	/// </summary>
	public void ReplaceaddressAt(SchemaInt newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "address", index, newValue.ToString());
	}
	// mask accessor methods
	public static int GetmaskMinCount() {
		return 1;
	}
	public static int maskMinCount {
		get {
			return 1;
		}
	}

	public static int GetmaskMaxCount() {
		return 1;
	}
	public static int maskMaxCount {
		get {
			return 1;
		}
	}

	public int GetmaskCount() {
		return DomChildCount(NodeType.Attribute, "", "mask");
	}
	public int maskCount {
		get {
			return DomChildCount(NodeType.Attribute, "", "mask");
		}
	}

	public bool Hasmask() {
		return HasDomChild(NodeType.Attribute, "", "mask");
	}

	public SchemaInt Newmask() {
		return new SchemaInt();
	}
	/// <summary>
	/// mask is parsed into a SchemaInt from the attribute's text, in the same way as address.
	/// </summary>
	public SchemaInt GetmaskAt(int index)  {
		return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mask", index)));
	}

	public XmlNode GetStartingmaskCursor() {
		return GetDomFirstChild(NodeType.Attribute, "", "mask");
	}

	public XmlNode GetAdvancedmaskCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Attribute, "", "mask", curNode);
	}

	public SchemaInt GetmaskValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new SchemaInt(curNode.Value);
	}
	public SchemaInt Getmask()  {
		return GetmaskAt(0);
	}
	public SchemaInt mask {
		get {
			return GetmaskAt(0);
		}
	}

	public void RemovemaskAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "mask", index);
	}
	public void Removemask() {
		RemovemaskAt(0);
	}

	/// <summary>
	/// Skips null values and returns null, so the attribute is never created from an empty
	/// SchemaInt.
	/// </summary>
	public XmlNode Addmask(SchemaInt newValue) {
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Attribute, "", "mask", newValue.ToString());
		else
			return null;
	}
	public void InsertmaskAt(SchemaInt newValue, int index) {
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Attribute, "", "mask", index, newValue.ToString());
	}
	public void ReplacemaskAt(SchemaInt newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "mask", index, newValue.ToString());
	}
	// startBit accessor methods
	public static int GetstartBitMinCount() {
		return 1;
	}
	public static int startBitMinCount {
		get {
			return 1;
		}
	}

	public static int GetstartBitMaxCount() {
		return 1;
	}
	public static int startBitMaxCount {
		get {
			return 1;
		}
	}

	public int GetstartBitCount() {
		return DomChildCount(NodeType.Attribute, "", "startBit");
	}
	public int startBitCount {
		get {
			return DomChildCount(NodeType.Attribute, "", "startBit");
		}
	}

	public bool HasstartBit() {
		return HasDomChild(NodeType.Attribute, "", "startBit");
	}

	public SchemaInt NewstartBit() {
		return new SchemaInt();
	}
	/// <summary>
	/// startBit is read as SchemaInt from the attribute text.
	/// </summary>
	public SchemaInt GetstartBitAt(int index)  {
		return new SchemaInt(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "startBit", index)));
	}

	public XmlNode GetStartingstartBitCursor() {
		return GetDomFirstChild(NodeType.Attribute, "", "startBit");
	}

	public XmlNode GetAdvancedstartBitCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Attribute, "", "startBit", curNode);
	}

	public SchemaInt GetstartBitValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new SchemaInt(curNode.Value);
	}
	public SchemaInt GetstartBit()  {
		return GetstartBitAt(0);
	}
	public SchemaInt startBit {
		get {
			return GetstartBitAt(0);
		}
	}

	public void RemovestartBitAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "startBit", index);
	}
	public void RemovestartBit() {
		RemovestartBitAt(0);
	}

	public XmlNode AddstartBit(SchemaInt newValue) {
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Attribute, "", "startBit", newValue.ToString());
		else
			return null;
	}
	public void InsertstartBitAt(SchemaInt newValue, int index) {
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Attribute, "", "startBit", index, newValue.ToString());
	}
	/// <summary>
	/// Writes without an IsNull check, as the other Replace methods do.
	/// </summary>
	public void ReplacestartBitAt(SchemaInt newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "startBit", index, newValue.ToString());
	}
	// pinNumber accessor methods
	public static int GetpinNumberMinCount() {
		return 1;
	}
	public static int pinNumberMinCount {
		get {
			return 1;
		}
	}

	public static int GetpinNumberMaxCount() {
		return 1;
	}
	public static int pinNumberMaxCount {
		get {
			return 1;
		}
	}

	public int GetpinNumberCount() {
		return DomChildCount(NodeType.Attribute, "", "pinNumber");
	}
	public int pinNumberCount {
		get {
			return DomChildCount(NodeType.Attribute, "", "pinNumber");
		}
	}

	public bool HaspinNumber() {
		return HasDomChild(NodeType.Attribute, "", "pinNumber");
	}

	public SchemaLong NewpinNumber() {
		return new SchemaLong();
	}
	/// <summary>
	/// pinNumber is parsed into SchemaLong, unlike address, mask and startBit, which use SchemaInt.
	/// </summary>
	public SchemaLong GetpinNumberAt(int index)  {
		return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "pinNumber", index)));
	}

	public XmlNode GetStartingpinNumberCursor() {
		return GetDomFirstChild(NodeType.Attribute, "", "pinNumber");
	}

	public XmlNode GetAdvancedpinNumberCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Attribute, "", "pinNumber", curNode);
	}

	public SchemaLong GetpinNumberValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new SchemaLong(curNode.Value);
	}
	public SchemaLong GetpinNumber()  {
		return GetpinNumberAt(0);
	}
	public SchemaLong pinNumber {
		get {
			return GetpinNumberAt(0);
		}
	}

	public void RemovepinNumberAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "pinNumber", index);
	}
	public void RemovepinNumber() {
		RemovepinNumberAt(0);
	}

	/// <summary>
	/// A null SchemaLong is not written, and the caller gets null back.
	/// </summary>
	public XmlNode AddpinNumber(SchemaLong newValue) {
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Attribute, "", "pinNumber", newValue.ToString());
		else
			return null;
	}
	public void InsertpinNumberAt(SchemaLong newValue, int index) {
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Attribute, "", "pinNumber", index, newValue.ToString());
	}
	public void ReplacepinNumberAt(SchemaLong newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "pinNumber", index, newValue.ToString());
	}
	// longName accessor methods
	public static int GetlongNameMinCount() {
		return 1;
	}
	public static int longNameMinCount {
		get {
			return 1;
		}
	}

	public static int GetlongNameMaxCount() {
		return 1;
	}
	public static int longNameMaxCount {
		get {
			return 1;
		}
	}

	public int GetlongNameCount() {
		return DomChildCount(NodeType.Attribute, "", "longName");
	}
	public int longNameCount {
		get {
			return DomChildCount(NodeType.Attribute, "", "longName");
		}
	}

	public bool HaslongName() {
		return HasDomChild(NodeType.Attribute, "", "longName");
	}

	public SchemaString NewlongName() {
		return new SchemaString();
	}
	/// <summary>
	/// longName is a second required string attribute, read into a SchemaString like name.
	/// </summary>
	public SchemaString GetlongNameAt(int index)  {
		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "longName", index)));
	}

	public XmlNode GetStartinglongNameCursor() {
		return GetDomFirstChild(NodeType.Attribute, "", "longName");
	}

	public XmlNode GetAdvancedlongNameCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Attribute, "", "longName", curNode);
	}

	public SchemaString GetlongNameValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new SchemaString(curNode.Value);
	}
	public SchemaString GetlongName()  {
		return GetlongNameAt(0);
	}
	public SchemaString longName {
		get {
			return GetlongNameAt(0);
		}
	}

	public void RemovelongNameAt(int index) {
		RemoveDomChildAt(NodeType.Attribute, "", "longName", index);
	}
	public void RemovelongName() {
		RemovelongNameAt(0);
	}

	public XmlNode AddlongName(SchemaString newValue) {
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Attribute, "", "longName", newValue.ToString());
		else
			return null;
	}
	public void InsertlongNameAt(SchemaString newValue, int index) {
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Attribute, "", "longName", index, newValue.ToString());
	}
	/// <summary>
	/// No IsNull check, so the value's ToString is written as given.
	/// </summary>
	public void ReplacelongNameAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "longName", index, newValue.ToString());
	}
	// pinOption accessor methods
	public static int GetpinOptionMinCount() {
		// At least two pinOption elements are required. The upper bound has no limit and is
		// expressed as Int32.MaxValue.
		return 2;
	}
	public static int pinOptionMinCount {
		get {
			return 2;
		}
	}

	public static int GetpinOptionMaxCount() {
		return Int32.MaxValue;
	}
	public static int pinOptionMaxCount {
		get {
			return Int32.MaxValue;
		}
	}

	/// <summary>
	/// Counts child elements, not attributes, so this can be any number from zero up.
	/// </summary>
	public int GetpinOptionCount() {
		return DomChildCount(NodeType.Element, "", "pinOption");
	}
	public int pinOptionCount {
		get {
			return DomChildCount(NodeType.Element, "", "pinOption");
		}
	}

	public bool HaspinOption() {
		return HasDomChild(NodeType.Element, "", "pinOption");
	}

	/// <summary>
	/// Creates a detached pinOption element with an empty namespace URI in this node's owner
	/// document and wraps it. It joins the tree only when passed to AddpinOption, InsertpinOptionAt
	/// or ReplacepinOptionAt.
	/// </summary>
	public pinOptionType NewpinOption() {
		return new pinOptionType(domNode.OwnerDocument.CreateElement("pinOption", ""));
	}
	/// <summary>
	/// Every call returns a new wrapper over the same existing element, so changes made through it
	/// go straight into this tree.
	/// </summary>
	public pinOptionType GetpinOptionAt(int index)  {
		return new pinOptionType(GetDomChildAt(NodeType.Element, "", "pinOption", index));
	}

	public XmlNode GetStartingpinOptionCursor() {
		return GetDomFirstChild(NodeType.Element, "", "pinOption");
	}

	public XmlNode GetAdvancedpinOptionCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Element, "", "pinOption", curNode);
	}

	/// <summary>
	/// Wraps the cursor node directly; a null cursor throws, as in the scalar cursor readers.
	/// </summary>
	public pinOptionType GetpinOptionValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new pinOptionType(curNode);
	}
	/// <summary>
	/// Returns only the first of the pinOption elements; use the index, cursor or MypinOptions
	/// forms to reach the rest.
	/// </summary>
	public pinOptionType GetpinOption()  {
		return GetpinOptionAt(0);
	}
	public pinOptionType pinOption {
		get {
			return GetpinOptionAt(0);
		}
	}

	public void RemovepinOptionAt(int index) {
		RemoveDomChildAt(NodeType.Element, "", "pinOption", index);
	}
	/// <summary>
	/// Removes every pinOption, not just the first, by removing index 0 while any remain. With
	/// three options the loop runs three times, and each removal shifts the rest down to index 0.
	/// This can leave fewer than pinOptionMinCount.
	/// </summary>
	public void RemovepinOption() {
		while (HaspinOption())
			RemovepinOptionAt(0);
	}

	/// <summary>
	/// Hands the element wrapped by newValue to AppendDomElement. Unlike the scalar adders, there
	/// is no IsNull check.
	/// </summary>
	public XmlNode AddpinOption(pinOptionType newValue) {
		return AppendDomElement("", "pinOption", newValue);
	}
	public void InsertpinOptionAt(pinOptionType newValue, int index) {
		InsertDomElementAt("", "pinOption", index, newValue);
	}
	public void ReplacepinOptionAt(pinOptionType newValue, int index) {
			ReplaceDomElementAt("", "pinOption", index, newValue);
	}
	// generalDescription accessor methods
	public static int GetgeneralDescriptionMinCount() {
		// generalDescription is optional: zero or one element.
		return 0;
	}
	public static int generalDescriptionMinCount {
		get {
			return 0;
		}
	}

	public static int GetgeneralDescriptionMaxCount() {
		return 1;
	}
	public static int generalDescriptionMaxCount {
		get {
			return 1;
		}
	}

	/// <summary>
	/// Counts generalDescription child elements; the schema allows at most one.
	/// </summary>
	public int GetgeneralDescriptionCount() {
		return DomChildCount(NodeType.Element, "", "generalDescription");
	}
	public int generalDescriptionCount {
		get {
			return DomChildCount(NodeType.Element, "", "generalDescription");
		}
	}

	public bool HasgeneralDescription() {
		return HasDomChild(NodeType.Element, "", "generalDescription");
	}

	public SchemaString NewgeneralDescription() {
		return new SchemaString();
	}
	/// <summary>
	/// Reads through GetDomNodeValue on the element, whereas the cursor reader below uses
	/// InnerText.
	/// </summary>
	public SchemaString GetgeneralDescriptionAt(int index)  {
		return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "", "generalDescription", index)));
	}

	public XmlNode GetStartinggeneralDescriptionCursor() {
		return GetDomFirstChild(NodeType.Element, "", "generalDescription");
	}

	public XmlNode GetAdvancedgeneralDescriptionCursor(XmlNode curNode) {
		return GetDomNextChild(NodeType.Element, "", "generalDescription", curNode);
	}

	/// <summary>
	/// Uses InnerText because the Value of an XmlElement is always null in System.Xml; the
	/// description text lives in the element's child nodes.
	/// </summary>
	public SchemaString GetgeneralDescriptionValueAtCursor(XmlNode curNode) {
		if (curNode == null)
			throw new Dalnezo.Xml.XmlException("Out of range");
		else
			return new SchemaString(curNode.InnerText);
	}
	public SchemaString GetgeneralDescription()  {
		return GetgeneralDescriptionAt(0);
	}
	public SchemaString generalDescription {
		get {
			return GetgeneralDescriptionAt(0);
		}
	}

	public void RemovegeneralDescriptionAt(int index) {
		RemoveDomChildAt(NodeType.Element, "", "generalDescription", index);
	}
	/// <summary>
	/// Removes only index 0, which is enough because at most one generalDescription is allowed.
	/// </summary>
	public void RemovegeneralDescription() {
		RemovegeneralDescriptionAt(0);
	}

	/// <summary>
	/// Creates a generalDescription element whose content is newValue's text, through the same
	/// AppendDomChild helper as the attributes but with NodeType.Element.
	/// </summary>
	public XmlNode AddgeneralDescription(SchemaString newValue) {
		if (!newValue.IsNull())
			return AppendDomChild(NodeType.Element, "", "generalDescription", newValue.ToString());
		else
			return null;
	}
	public void InsertgeneralDescriptionAt(SchemaString newValue, int index) {
		if (!newValue.IsNull())
			InsertDomChildAt(NodeType.Element, "", "generalDescription", index, newValue.ToString());
	}
	public void ReplacegeneralDescriptionAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "", "generalDescription", index, newValue.ToString());
	}
	/// <summary>
	/// Points every collection at this instance. The collection fields are public and can be
	/// reassigned, and a replacement gets no parent unless this runs again. This method is private,
	/// so only the constructors call it.
	/// </summary>
	private void SetCollectionParents() {
		Mynames.Parent = this;
		Myaddresss.Parent = this;
		Mymasks.Parent = this;
		MystartBits.Parent = this;
		MypinNumbers.Parent = this;
		MylongNames.Parent = this;
		MypinOptions.Parent = this;
		MygeneralDescriptions.Parent = this;
	}

	/// <summary>
	/// Holds only a write-only parent link. The typed GetEnumerator lets foreach over Mynames yield
	/// SchemaString directly, while the explicit IEnumerable version serves non-generic callers.
	/// </summary>
	public class nameCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public nameEnumerator GetEnumerator() {
			return new nameEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	/// <summary>
	/// Index-based and live: nothing is copied when enumeration starts.
	/// </summary>
	public class nameEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public nameEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		/// <summary>
		/// Increments first, so the first call moves from -1 to 0, and then compares against a
		/// count re-read from the DOM on every step. With one name attribute, the first call
		/// returns true and the second returns false.
		/// </summary>
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.nameCount);
		}
		/// <summary>
		/// Re-reads the attribute on each access, so a value changed after MoveNext is seen here.
		/// </summary>
		public SchemaString Current {
			get {
				return(parent.GetnameAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
	/// <summary>
	/// Same shape as nameCollection, yielding SchemaInt values for address.
	/// </summary>
	public class addressCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public addressEnumerator GetEnumerator() {
			return new addressEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	public class addressEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public addressEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		/// <summary>
		/// Re-reads addressCount every step, so adding or removing the attribute mid-loop changes
		/// how many steps run.
		/// </summary>
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.addressCount);
		}
		public SchemaInt Current {
			get {
				return(parent.GetaddressAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
	/// <summary>
	/// Enumerable view over the mask attribute, yielding SchemaInt.
	/// </summary>
	public class maskCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public maskEnumerator GetEnumerator() {
			return new maskEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	public class maskEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public maskEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.maskCount);
		}
		/// <summary>
		/// Parses the mask attribute afresh on every access to Current.
		/// </summary>
		public SchemaInt Current {
			get {
				return(parent.GetmaskAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
	/// <summary>
	/// Enumerable view over the startBit attribute, yielding SchemaInt.
	/// </summary>
	public class startBitCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public startBitEnumerator GetEnumerator() {
			return new startBitEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	public class startBitEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public startBitEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		/// <summary>
		/// Steps from -1 to 0, 1 and so on, stopping once nIndex reaches the live startBitCount.
		/// </summary>
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.startBitCount);
		}
		public SchemaInt Current {
			get {
				return(parent.GetstartBitAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
	/// <summary>
	/// Enumerable view over pinNumber, yielding SchemaLong rather than SchemaInt.
	/// </summary>
	public class pinNumberCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public pinNumberEnumerator GetEnumerator() {
			return new pinNumberEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	public class pinNumberEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public pinNumberEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.pinNumberCount);
		}
		/// <summary>
		/// Typed as SchemaLong to match GetpinNumberAt.
		/// </summary>
		public SchemaLong Current {
			get {
				return(parent.GetpinNumberAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
	/// <summary>
	/// Enumerable view over longName, yielding SchemaString.
	/// </summary>
	public class longNameCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public longNameEnumerator GetEnumerator() {
			return new longNameEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	public class longNameEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public longNameEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.longNameCount);
		}
		/// <summary>
		/// Reads the longName attribute at the current index each time it is accessed.
		/// </summary>
		public SchemaString Current {
			get {
				return(parent.GetlongNameAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
	/// <summary>
	/// The only collection here that normally yields more than one item, since pinOption repeats.
	/// </summary>
	public class pinOptionCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public pinOptionEnumerator GetEnumerator() {
			return new pinOptionEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	/// <summary>
	/// Walks pinOption elements by index, using the live count and index lookup on the parent.
	/// </summary>
	public class pinOptionEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public pinOptionEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		/// <summary>
		/// With two pinOption elements, MoveNext moves nIndex to 0 and then 1, returning true each
		/// time, and then to 2, where it returns false. Because lookups are by index, removing the
		/// current element inside a foreach shifts the next one into the current index, and that
		/// element is skipped.
		/// </summary>
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.pinOptionCount);
		}
		/// <summary>
		/// Builds a new pinOptionType wrapper on every access over whichever element now sits at
		/// nIndex.
		/// </summary>
		public pinOptionType Current {
			get {
				return(parent.GetpinOptionAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
	/// <summary>
	/// Yields zero or one SchemaString, because generalDescription is optional and single.
	/// </summary>
	public class generalDescriptionCollection : IEnumerable {
		private pinDescriptionType parent;
		public pinDescriptionType Parent {
			set {parent = value;}
		}
		public generalDescriptionEnumerator GetEnumerator() {
			return new generalDescriptionEnumerator(parent);
		}
		IEnumerator IEnumerable.GetEnumerator() {
			return GetEnumerator();
		}
	}

	public class generalDescriptionEnumerator : IEnumerator {
		private int nIndex;
		private pinDescriptionType parent;
		public generalDescriptionEnumerator(pinDescriptionType par) {
			parent = par;
			nIndex = -1;
		}
		public void Reset() {
			nIndex = -1;
		}
		/// <summary>
		/// Stops after at most one step when the schema bound of one element is kept.
		/// </summary>
		public bool MoveNext() {
			nIndex++;
			return(nIndex < parent.generalDescriptionCount);
		}
		/// <summary>
		/// Goes through GetgeneralDescriptionAt, so values come from GetDomNodeValue rather than
		/// the InnerText used by the cursor reader.
		/// </summary>
		public SchemaString Current {
			get {
				return(parent.GetgeneralDescriptionAt(nIndex));
			}
		}
		object IEnumerator.Current { 
			get {
				return(Current);
			}
		}
	}
}
} // ChipConfiguration namespace
