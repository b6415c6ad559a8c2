/*
 * Reads Emp's seeded 4-week pattern schedules in two cases. In the seeded week, a
 * February-to-March schedule of 5 hours a day overlaps a March schedule of 8. In the second case
 * the range runs past 31 March, when both schedules end, so none applies.
 */
using System;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.SchedSeed;

namespace TelsaVio.Tests
{
#pragma warning disable 618 // ScheduleRepository and HR_SCHEDULER are marked obsolete, yet pages still call them.
    /// <summary>The 4-week pattern schedule (HR_SCHEDULER).</summary>
    public class SchedPatternTests
    {
        public SchedPatternTests() { Host.SignIn("sch1", Boss); Ensure(); }

        [Fact]
        public void PatternSchedule()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            using (var db = new ScheduleRepository(ctx, Emp.ToString(), false, Mon, Sun))
            {
                // Two schedules span the week; the later one (8 hours a day) is taken.
                Assert.Equal(new object[] { MainScheduleId, new DateTime(2091, 3, 1), new DateTime(2091, 3, 31) },
                    new object[] { db.EmployeeSchedule.SD_ID, db.EffectiveDate, db.EndDate });
                Assert.Equal(MainScheduleId, db.GetScheduleByEmployee(Emp, Mon, Sun).SD_ID);
                // 40 is five 8-hour weekdays; with both flags true the 24 matches 40 less Wed and
                // Fri, which are Emp's two holidays that week.
                Assert.Equal(new[] { 40.0, 24 }, new[] { db.GetTotalScheduleHours(Emp, Mon, Sun, false, false), db.GetTotalScheduleHours(Emp, Mon, Sun, true, true) });
                Assert.Equal(new[] { 8.0, 0 }, new[] { db.GetHoursForADay(Emp, Mon), db.GetHoursForADay(Emp, Sat) });
                // Mon-Wed: 24 scheduled less Wednesday's 8 gives the least override, 16.
                Assert.False(db.IsCorrectOverride(Emp, Mon, Wed, 16, false, false));
                // The override must exceed the least value, so 16 fails and 16.5 passes.
                Assert.True(db.IsCorrectOverride(Emp, Mon, Wed, 16.5, false, false));
                // Only days with hours are listed, and week 2 Monday's 7 comes from SD_MON_HRS2.
                // Replace trims ".0000" from values such as "8.0000".
                Assert.Equal("Week 1 Monday: 8 hours Week 1 Tuesday: 8 hours Week 1 Wednesday: 8 hours Week 1 Thursday: 8 hours "
                    + "Week 1 Friday: 8 hours Week 2 Monday: 7 hours ", db.ToScheduleInfo(db.GetSchedule(MainScheduleId)).Replace(".0000", ""));
            }
        }

        [Fact]
        public void RangeNoScheduleSpansHasNone()
        {
            // The range ends on 2 April, after 31 March, when both schedules end, so no schedule
            // spans it.
            var to = new DateTime(2091, 4, 2);
            using (var db = new ScheduleRepository(Emp.ToString(), false, Mon, to))
            {
                Assert.Null(db.EmployeeSchedule);
                Assert.Equal(DateTime.MinValue, db.EndDate);
                Assert.Equal(0, db.GetTotalScheduleHours(Emp, Mon, to, false, false));
                Assert.Equal(0, db.GetHoursForADay(Emp, to));
                // With no schedule, any override passes, even -1.
                Assert.True(db.IsCorrectOverride(Emp, Mon, to, -1, false, false));
            }
        }
    }
#pragma warning restore 618
}
