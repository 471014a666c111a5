using System;

namespace Dalnezo.Xml
{
	/// <summary>
	/// Raised by the binding classes when a node they are asked for is not there, such as an index
	/// past the last matching child or a cursor that ran past the end.
	/// </summary>
	public class XmlException : Exception
	{
		public XmlException(string message) : base(message)
		{
		}
	}
}
