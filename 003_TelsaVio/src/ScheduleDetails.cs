/*
 * Holds one employee's schedule summary for a date range, filled by ScheduleDetailsRepository: day
 * counts, hour sums, per-date hours and the main schedule record.
 */
#region

using System;
using System.Collections;
using BRADEZADataAccess;

#endregion

namespace TelsaVio
{
    public class ScheduleDetails
    {
        public int WorkingDaysCount { get; set; }
        public int EmpNbr { get; set; }
        public double TotalHours { get; set; }
        public bool IsScheduled { get; set; }
        /// <summary>
        /// Keyed by the date values GetScheduleDetails produces; left null when no detail row
        /// qualified.
        /// </summary>
        public Hashtable ScheduledDays { get; set; }
        public int WeekendDaysCount { get; set; }
        public int HolidaysCount { get; set; }
        public Double OriginalHours { get; set; }

        // main schedule info
        public HR_SCHEDULER Schedule { get; set; }

        public string ScheduleMain { get; set; } 
    }
}
