namespace Dalnezo.Types
{
	/// <summary>
	/// An xs:string value as read from or written to the XML text; null until a text is given.
	/// </summary>
	public class SchemaString
	{
		public string Value;

		public SchemaString()
		{
		}

		public SchemaString(string newValue)
		{
			Value = newValue;
		}

		public bool IsNull()
		{
			return Value == null;
		}

		public override string ToString()
		{
			return Value ?? "";
		}
	}
}
