using System;

namespace Dalnezo.Types
{
	/// <summary>
	/// An xs:boolean value: the text true or 1, false or 0; null until a text is given.
	/// </summary>
	public class SchemaBoolean
	{
		bool flag;
		bool isNull = true;

		public SchemaBoolean()
		{
		}

		/// <summary>
		/// Throws FormatException for a text that is no xs:boolean.
		/// </summary>
		public SchemaBoolean(string newValue)
		{
			if (newValue == null)
				return;
			switch (newValue.Trim())
			{
				case "true": case "1": Value = true; break;
				case "false": case "0": Value = false; break;
				default: throw new FormatException("'" + newValue + "' is not a boolean.");
			}
		}

		public bool Value
		{
			get { return flag; }
			set { flag = value; isNull = false; }
		}

		public bool IsNull()
		{
			return isNull;
		}

		public bool BoolValue()
		{
			return Value;
		}

		public override string ToString()
		{
			return isNull ? "" : Value ? "true" : "false";
		}
	}
}
