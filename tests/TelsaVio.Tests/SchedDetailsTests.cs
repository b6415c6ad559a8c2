using System;
using System.Collections.Generic;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.SchedSeed;

namespace TelsaVio.Tests
{
    /// <summary>The day-by-day schedule (HR_SCHEDULER_DETAIL) and a request laid over it.</summary>
    public class SchedDetailsTests
    {
        public SchedDetailsTests() { Host.SignIn("sch1", Boss); Ensure(); }

        [Fact]
        public void DayByDaySchedule()
        {
            using (var db = new ScheduleDetailsRepository(true))
            {
                var d = db.GetScheduleDetails(Emp, Mon, Sun);
                // Sunday's 0 hours is no work day; Tuesday's later row (8) wins over the earlier (6).
                Assert.Equal(new object[] { 6, 44.0, 2, 1, true, MainScheduleId },
                    new object[] { d.WorkingDaysCount, d.OriginalHours, d.HolidaysCount, d.WeekendDaysCount, d.IsScheduled, d.Schedule.SD_ID });
                Assert.StartsWith("Week 1 Monday: 8 hours ", d.ScheduleMain);
                Assert.True(db.HasSchedule(Emp, Mon, Sun));
                Assert.Equal(6, db.NumberWorkDays(Emp, Mon, Sun));
                Assert.Equal(8m, db.GetWorkDaysAndHours(Emp, Mon, Sun)["2091-03-06"]);
                Assert.Equal(4, db.GetHours(Emp, Sat));
            }
        }

        [Fact]
        public void NoDetailRowsIsNoSchedule()
        {
            using (var db = new ScheduleDetailsRepository(true))
            {
                // Emp's main schedule spans March, but without detail rows nothing is scheduled.
                var d = db.GetScheduleDetails(Emp, new DateTime(2091, 3, 20), new DateTime(2091, 3, 21));
                Assert.False(d.IsScheduled);
                Assert.Null(d.Schedule);
                Assert.Equal(0, db.GetHours(Emp, Sun));
            }
        }

        [Fact]
        public void TotalScheduledHoursLeaveOutHolidaysAndWeekends()
        {
            using (var db = new ScheduleDetailsRepository(true))
            {
                Assert.Equal(new[] { 44.0, 28, 40, 24 }, new[] { db.GetTotalScheduleHours(Emp, Mon, Sun, false, false),
                    db.GetTotalScheduleHours(Emp, Mon, Sun, true, false), db.GetTotalScheduleHours(Emp, Mon, Sun, false, true),
                    db.GetTotalScheduleHours(Emp, Mon, Sun, true, true) });
                Assert.Equal(24, db.Details.TotalHours);
                // The caller's holiday list is the one used.
                Assert.Equal(40, db.GetTotalScheduleHours(Emp, Mon, Sun, true, true, new List<HR_HOLIDAY>()));
            }
        }

        [Fact]
        public void RequestLaidOverTheSchedule()
        {
            using (var db = new ScheduleDetailsRepository(true))
            {
                // 30 hours Mon-Thu against 32 scheduled: the 2 hours' gap comes off the last day.
                var dt = db.GetTableOfScheduledDays(Emp, Mon, Thu, false, false, 30, true, true);
                Assert.Equal(new object[] { 4, 6.0, Thu, 30.0, 32.0 },
                    new object[] { dt.Rows.Count, db.GetHoursForLastDate(dt), db.GetDateForLastDate(dt), db.GetTotal(dt), db.Details.TotalHours });
                Assert.True(db.IsCorrectOverride(Emp, Mon, Thu, 30, false, false, true, true));
                // Excluding holidays leaves out Wednesday (his province's) and Friday (everyone's); 20 of 24 hours cut Thursday.
                dt = db.GetTableOfScheduledDays(Emp, Mon, Fri, true, false, 20, true, true);
                Assert.Equal(new object[] { 3, Mon, Tue, Thu, 4.0, 20.0, 24.0 }, new object[] { dt.Rows.Count, dt.Rows[0]["key"], dt.Rows[1]["key"],
                    db.GetDateForLastDate(dt), db.GetHoursForLastDate(dt), db.GetTotal(dt), db.Details.TotalHours });
                string s = ScheduleDetailsRepository.ToExtendedString(Emp, "VAC", Mon, Thu, false, false, 30, true, true);
                Assert.StartsWith("<h4>Request Details</h4><h5>User/System Actions</h5><ul>", s);
                Assert.Contains("<b>System Total Hours:</b> 32</li><li><b>System Day Count:</b> 4</li><li><b>Overrode Hours:</b> 2</li>", s);
                Assert.EndsWith("<tr><td>4</td><td colspan='2' align='right'>Total Hours: </td><td>30 hours(s)<td></tr></tfoot></table>", s);
            }
        }

        [Fact]
        public void OverridesThatEmptyTheLastDayOrReverseHours()
        {
            using (var db = new ScheduleDetailsRepository(true))
            {
                // 4 hours against 32 would leave Thursday at -20: refused; a reversal is always let through.
                Assert.False(db.IsCorrectOverride(Emp, Mon, Thu, 4, false, false, true, true));
                Assert.True(db.IsCorrectOverride(Emp, Mon, Thu, -4, false, false, true, true));
                // A reversal of 30 carries the sign on every day, the gap on the last.
                var dt = db.GetTableOfScheduledDays(Emp, Mon, Thu, false, false, -30, true, true);
                Assert.Equal(new[] { -6.0, -30 }, new[] { db.GetHoursForLastDate(dt), db.GetTotal(dt) });
                Assert.Null(db.GetTableOfScheduledDays(Emp, new DateTime(2091, 3, 20), new DateTime(2091, 3, 21), false, false, 8, true, true));
                Assert.Equal(new object[] { 0.0, null, 0.0 }, new object[] { db.GetHoursForLastDate(null), db.GetDateForLastDate(null), db.GetTotal(null) });
            }
        }

        [Fact]
        public void ExtendedStringWithoutScheduleWarnsOnTheRequestedEmployeesJobs()
        {
            // Signed in as Boss (8 hours a day); Emp's current job has 4, so 6 a day exceeds it.
            string s = ScheduleDetailsRepository.ToExtendedString(Emp, "VAC", Wed, Sun, true, true, 6, false, false);
            Assert.Contains("<li>Holdays exlcuded!</li><li>Weekends exlcuded!</li><li>Hours Per day may be Exceeded.</li></ul>", s);
            // Wed and Fri (holidays), Sat and Sun struck through; Thu (a holiday elsewhere) priced at 6.
            Assert.Equal(4, s.Split(new[] { "line-through" }, StringSplitOptions.None).Length - 1);
            Assert.EndsWith("<tr><td>1</td><td colspan='2' align='right'>Total Hours: </td><td>6 hours(s)<td></tr></tfoot></table>", s);
        }

        [Fact]
        public void ExtendedStringPastTheVacationYearPricesDaysAtTheRequestedHours()
        {
            Host.SignIn("sch1", Boss, "S/N - 2296W");
            // Emp's vacation year ends Tuesday: a VAC request from Wednesday turns the schedule off.
            string s = ScheduleDetailsRepository.ToExtendedString(Emp, "VAC", Wed, Thu, false, false, 5, true, false);
            Assert.Contains("<li>Turning off schedule</li>", s);
            Assert.EndsWith("<tr><td>2</td><td colspan='2' align='right'>Total Hours: </td><td>10 hours(s)<td></tr></tfoot></table>", s);
            Assert.DoesNotContain("Turning off", ScheduleDetailsRepository.ToExtendedString(Emp, "SICK", Wed, Thu, false, false, 5, true, false));
        }

        [Fact]
        public void RequestExceedingTheDaysScheduledHours()
        {
            using (var db = new ScheduleDetailsRepository(true))
            using (var old = new ScheduleRepository(true))
            {
                Assert.False(db.ExceedHoursPerDay(Emp, Mon, Mon, 8, "VAC"));
                Assert.False(old.ExceedHoursPerDay(Emp, Mon, Mon, 8, "VAC"));
                // Tuesday has 3 hours booked already.
                Assert.True(db.ExceedHoursPerDay(Emp, Mon, Tue, 6, "VAC"));
                Assert.True(old.ExceedHoursPerDay(Emp, Mon, Tue, 6, "VAC"));
                // Saturday: 4 hours in the day-by-day schedule, none in the pattern's week 1.
                Assert.False(db.ExceedHoursPerDay(Emp, Sat, Sat, 4, "VAC"));
                Assert.True(old.ExceedHoursPerDay(Emp, Sat, Sat, 4, "VAC"));
                Assert.True(db.ExceedHoursPerDay(Emp, Sun, Sun, 0.5, "VAC"));
                Assert.False(db.ExceedHoursPerDay(Emp, Tue, Mon, 99, "VAC"));
            }
        }
    }
}
