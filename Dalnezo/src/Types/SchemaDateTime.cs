namespace Dalnezo.Types
{
	/// <summary>
	/// The xs:dateTime kind of ISchemaTypeCalendar. No chip configuration or frequency table holds
	/// such a value, so it carries none.
	/// </summary>
	public class SchemaDateTime
	{
	}
}
