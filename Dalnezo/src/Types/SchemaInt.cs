using System.Globalization;

namespace Dalnezo.Types
{
	/// <summary>
	/// An xs:int value parsed from the XML text; null until a text is given.
	/// </summary>
	public class SchemaInt
	{
		int number;
		bool isNull = true;

		public SchemaInt()
		{
		}

		/// <summary>
		/// Throws FormatException or OverflowException for a text that is no xs:int.
		/// </summary>
		public SchemaInt(string newValue)
		{
			if (newValue == null)
				return;
			Value = int.Parse(newValue, NumberStyles.Integer, CultureInfo.InvariantCulture);
		}

		public int Value
		{
			get { return number; }
			set { number = value; isNull = false; }
		}

		public bool IsNull()
		{
			return isNull;
		}

		public override string ToString()
		{
			return isNull ? "" : Value.ToString(CultureInfo.InvariantCulture);
		}
	}
}
