/*
 * Common schema-value contract: comparable, cloneable, a bool view, and separately settable empty
 * and null flags.
 */
using System;
using System.Runtime.CompilerServices;

namespace Dalnezo.Types
{
	/// <summary>
	///     Summary description for ISchemaType.
	/// </summary>
	public interface ISchemaType : IComparable, ICloneable
	{

		bool BoolValue();

		bool IsEmpty();
		void SetEmpty(bool bIsEmpty);

		bool IsNull();
		void SetNull(bool bIsNull);
	}
}
