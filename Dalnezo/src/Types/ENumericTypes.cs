/*
 * Numeric kinds reported by NumericType, numbered one to four.
 */
namespace Dalnezo.Types
{
	public enum ENumericTypes
	{
		ValueInt = 1,
		ValueLong = 2,
		ValueDouble = 3,
		ValueDecimal = 4,
	}
}
