/*
 * Extends the schema-value contract with the binary encoding, Base64 or Hex.
 */
using System.Runtime.CompilerServices;

namespace Dalnezo.Types
{
	public interface ISchemaTypeBinary : ISchemaType
	{
		EBinaryTypes BinaryType();
	}
}
