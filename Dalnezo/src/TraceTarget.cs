using System.Runtime.CompilerServices;

namespace Dalnezo
{
	/// <summary>
	///     Summary description for TraceTarget.
	/// </summary>
	public interface TraceTarget
	{
		/// <summary>
		/// Receives one trace message per call; formatting and destination are left to the
		/// implementing class.
		/// </summary>
		void WriteTrace(string info);
	}
}
