/*
 * Lists the two binary encodings a binary schema value can report.
 */
namespace Dalnezo.Types
{
	public enum EBinaryTypes
	{
		Base64 = 1,
		Hex = 2,
	}
}
