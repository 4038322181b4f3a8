/*
 * Limits the calendar to single-day selections: when a date change reports a range, the selection
 * is collapsed to the start day with its time removed. Only single-day changes reach the base
 * DateChanged handling. For example, dragging from the 3rd to the 5th leaves just the 3rd
 * selected.
 */
using System;
using System.Windows.Forms;
using Resources = Sage.DALRONO.RALNONO.Framework.Common.Resources.Resources;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    public class SageMonthCalendar : MonthCalendar
    {
        public SageMonthCalendar()
        {
        }

        protected override void OnDateChanged(DateRangeEventArgs drevent)
        {
            if (drevent.Start != drevent.End)
            {
                DateTime newDate = new DateTime(drevent.Start.Year, drevent.Start.Month, drevent.Start.Day);
                SelectionStart = newDate;
                SelectionEnd = newDate;
            }
            else { base.OnDateChanged(drevent); }
        }
    }
}
