/*
 * Takes schedules (HR_SCHEDULER) and schedule details (HR_SCHEDULER_DETAIL) of the Spare employee
 * through an add, read, update and delete cycle. Both repositories share one context in each step,
 * and every step uses a new context. A second test shows that with the commit flag false an add
 * stays queued in the context until the caller calls SubmitChanges.
 */
using System;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.SchedSeed;

namespace TelsaVio.Tests
{
#pragma warning disable 618
    /// <summary>A page adds, reads, changes and deletes schedules through one shared context.</summary>
    public class SchedMaintenanceTests
    {
        public SchedMaintenanceTests() { Host.SignIn("sch1", Boss); Ensure(); }

        [Fact]
        public void MaintainSchedules()
        {
            var d = new DateTime(2091, 5, 1);
            int sid, wid;
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // Both repositories share ctx; with the last argument true each change is
                // submitted at once, so the keys read below are set.
                var sch = new ScheduleRepository(ctx, "1", Spare.ToString(), Boss.ToString(), "sch1", true);
                var det = new ScheduleDetailsRepository(ctx, "1", Spare.ToString(), Boss.ToString(), "sch1", true);
                var s = new HR_SCHEDULER { SD_EMPNBR = Spare, SD_EDATE = d, SD_TDATE = d.AddDays(30), SD_MON_HRS = 7 };
                var w = new HR_SCHEDULER_DETAIL { WS_EMPNBR = Spare, WS_DATE = d, WS_HRS = 7 };
                sch.AddSchedule(s);
                det.AddScheduleDetail(w);
                sid = s.SD_ID; wid = w.WS_ID;
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var sch = new ScheduleRepository(ctx, "1", Spare.ToString(), Boss.ToString(), "sch1", true);
                var det = new ScheduleDetailsRepository(ctx, "1", Spare.ToString(), Boss.ToString(), "sch1", true);
                Assert.Contains(sch.GetSchedules(), x => x.SD_ID == sid);
                Assert.Contains(det.GetScheduleDetails(), x => x.WS_ID == wid);
                var s = sch.GetSchedule(sid);
                s.SD_MON_HRS = 6;
                sch.UpdateSchedule(s);
                var w = det.GetScheduleDetail(wid);
                w.WS_HRS = 6;
                det.UpdateScheduleDetail(w);
            }
            // A repository on its own context reads back what the second step wrote: the detail's
            // hours and the schedule's week-1 Monday hours, both now 6.
            using (var db = new ScheduleDetailsRepository(true))
            {
                var d1 = db.GetScheduleDetails(Spare, d, d);
                Assert.Equal(new object[] { 6.0, 6.0 }, new object[] { d1.OriginalHours, d1.Schedule.MondayWeek1 });
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var sch = new ScheduleRepository(ctx, "1", Spare.ToString(), Boss.ToString(), "sch1", true);
                var det = new ScheduleDetailsRepository(ctx, "1", Spare.ToString(), Boss.ToString(), "sch1", true);
                sch.DeleteSchedule(sid);
                det.DeleteScheduleDetail(wid);
                Assert.Throws<PrimaryKeyNotFoundException>(() => sch.GetSchedule(sid));
                Assert.Throws<PrimaryKeyNotFoundException>(() => det.GetScheduleDetail(wid));
            }
        }

        [Fact]
        public void WithoutCommitTheCallerSubmits()
        {
            var d = new DateTime(2091, 6, 4);
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // The last argument false leaves the new row pending in ctx.
                var det = new ScheduleDetailsRepository(ctx, "1", Spare.ToString(), Boss.ToString(), "sch1", false);
                det.AddScheduleDetail(new HR_SCHEDULER_DETAIL { WS_EMPNBR = Spare, WS_DATE = d, WS_HRS = 5 });
                // A repository on its own context sees no row yet, because ctx has not submitted.
                Assert.False(new ScheduleDetailsRepository(true).HasSchedule(Spare, d, d));
                ctx.SubmitChanges();
            }
            // The row is not removed here; Ensure deletes the details of employees 9000 to 9999 at
            // the start of the next run.
            Assert.Equal(5, new ScheduleDetailsRepository(true).GetHours(Spare, d));
        }
    }
#pragma warning restore 618
}
