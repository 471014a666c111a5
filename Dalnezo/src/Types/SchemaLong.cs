using System;
using System.Globalization;

namespace Dalnezo.Types
{
	/// <summary>
	/// An xs:long value parsed from the XML text; null until a text is given. Restricted types such
	/// as a minimum bound derive from it and compare against their bound.
	/// </summary>
	public class SchemaLong : IComparable
	{
		long number;
		bool isNull = true;

		public SchemaLong()
		{
		}

		/// <summary>
		/// Throws FormatException or OverflowException for a text that is no xs:long.
		/// </summary>
		public SchemaLong(string newValue)
		{
			if (newValue == null)
				return;
			Value = long.Parse(newValue, NumberStyles.Integer, CultureInfo.InvariantCulture);
		}

		public SchemaLong(SchemaLong newValue)
		{
			number = newValue.number;
			isNull = newValue.isNull;
		}

		public long Value
		{
			get { return number; }
			set { number = value; isNull = false; }
		}

		public bool IsNull()
		{
			return isNull;
		}

		/// <summary>
		/// Compares by number; a null value sorts before any number.
		/// </summary>
		public int CompareTo(object obj)
		{
			SchemaLong other = (SchemaLong)obj;
			if (isNull || other.isNull)
				return other.isNull.CompareTo(isNull);
			return number.CompareTo(other.number);
		}

		public override string ToString()
		{
			return isNull ? "" : Value.ToString(CultureInfo.InvariantCulture);
		}
	}
}
