/*
 * Calendar kinds reported by CalendarType; Undefined is -1, the others 0–3.
 */
namespace Dalnezo.Types
{
	public enum ECalendarTypes
	{
		Undefined = -1,
		Duration = 0,
		DateTime = 1,
		Date = 2,
		Time = 3,
	}
}
