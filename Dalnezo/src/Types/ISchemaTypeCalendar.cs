/*
 * Calendar schema values report their kind and return duration, date-time, date or time forms.
 */
using System.Runtime.CompilerServices;

namespace Dalnezo.Types
{
	public interface ISchemaTypeCalendar : ISchemaType
	{
		ECalendarTypes CalendarType();

		SchemaDuration DurationValue();
		SchemaDateTime DateTimeValue();
		SchemaDate DateValue();
		SchemaTime TimeValue();
	}
}
