/*
 * Numeric schema values report their kind and expose int, long, double and decimal accessors.
 */
using System.Runtime.CompilerServices;

namespace Dalnezo.Types
{
	public interface ISchemaTypeNumber: ISchemaType
	{
		ENumericTypes NumericType();

		int IntValue();
		long LongValue() ;
		double DoubleValue();
		decimal DecimalValue();
	}
}
