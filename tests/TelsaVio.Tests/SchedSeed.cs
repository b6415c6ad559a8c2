using System;
using BRADEZADataAccess;

namespace TelsaVio.Tests
{
    /// <summary>
    /// The rows the schedule tests read, put in once per run through the project's repositories
    /// (employees 9000-9999, holidays named "sch…", rule division S9, table key S9W).
    /// Week of Mon 2091-03-05 .. Sun 03-11: holidays Wed (province SC), Thu (province ZZ), Fri (no province).
    /// </summary>
    internal static class SchedSeed
    {
        /// <summary>Boss: division S9, no employee type. Emp: division S9, type S9W, vacation year ending Tuesday.</summary>
        public const int Boss = 9000, Emp = 9001, NoProv = 9002, Spare = 9003;
        public static readonly DateTime Mon = new DateTime(2091, 3, 5), Tue = Mon.AddDays(1), Wed = Mon.AddDays(2),
            Thu = Mon.AddDays(3), Fri = Mon.AddDays(4), Sat = Mon.AddDays(5), Sun = Mon.AddDays(6);
        public static int MainScheduleId;
        static bool done;

        public static void Ensure()
        {
            if (done) return;
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                foreach (var t in new[] { "HR_SCHEDULER_DETAIL WHERE WS_EMPNBR", "HR_SCHEDULER WHERE SD_EMPNBR", "HREMP WHERE ED_EMPNBR",
                    "HR_JOB_HISTORY WHERE JH_EMPNBR", "HR_VACTIMEOFF_REQ_WRK WHERE VT_EMPNBR" })
                    ctx.ExecuteCommand("DELETE FROM " + t + " BETWEEN {0} AND {1}", 9000, 9999);
                ctx.ExecuteCommand("DELETE FROM HR_HOLIDAY WHERE HL_NAME LIKE {0}", "sch%");
                ctx.ExecuteCommand("DELETE FROM HRWORKSCHDRULE WHERE WR_DIV = {0}", "S9");
                ctx.ExecuteCommand("DELETE FROM HRTABL WHERE TB_NAME = {0} AND TB_KEY = {1}", "EDEM", "S9W");
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var emps = new EmployeeRepository(ctx);
                emps.AddEmployee(new HREMP { ED_EMPNBR = Boss, ED_SURNAME = "Boss", ED_PROV = "SC", ED_DIV = "S9" });
                emps.AddEmployee(new HREMP { ED_EMPNBR = Emp, ED_SURNAME = "Emp", ED_PROV = "SC", ED_DIV = "S9", ED_EMP = "S9W", ED_ETDATE = Tue });
                emps.AddEmployee(new HREMP { ED_EMPNBR = NoProv, ED_SURNAME = "NoProv", ED_PROV = "" });
                emps.AddEmployee(new HREMP { ED_EMPNBR = Spare, ED_SURNAME = "Spare", ED_PROV = "SC" });
                var jobs = new JobRepository(ctx);
                jobs.AddJob(new HR_JOB_HISTORY { JH_EMPNBR = Boss, JH_CURRENT = true, JH_DHRS = 8 });
                jobs.AddJob(new HR_JOB_HISTORY { JH_EMPNBR = Emp, JH_CURRENT = true, JH_DHRS = 4 });

                var hol = new HolidayRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch", true);
                hol.AddHoliday(new HR_HOLIDAY { HL_NAME = "sch SC", HL_DATE = Wed, HL_STATE = "SC" });
                hol.AddHoliday(new HR_HOLIDAY { HL_NAME = "sch ZZ", HL_DATE = Thu, HL_STATE = "ZZ" });
                hol.AddHoliday(new HR_HOLIDAY { HL_NAME = "sch all", HL_DATE = Fri });

                // Tuesday twice: the later row (higher WS_ID) is the one that counts.
                var det = new ScheduleDetailsRepository(ctx, "1", Emp.ToString(), Boss.ToString(), "sch", true);
                foreach (var d in new[] { Tuple.Create(Tue, 6m), Tuple.Create(Mon, 8m), Tuple.Create(Tue, 8m), Tuple.Create(Wed, 8m),
                    Tuple.Create(Thu, 8m), Tuple.Create(Fri, 8m), Tuple.Create(Sat, 4m), Tuple.Create(Sun, 0m) })
                    det.AddScheduleDetail(new HR_SCHEDULER_DETAIL { WS_EMPNBR = Emp, WS_DATE = d.Item1, WS_HRS = d.Item2 });

                // 3 hours of VAC already booked on Tuesday.
                new WRKRequestRepository(ctx, "1", Emp.ToString(), Boss.ToString(), "sch", true)
                    .AddWrkRequest(new HR_VACTIMEOFF_REQ_WRK { VT_EMPNBR = Emp, VT_REQID = 9000001, VT_DOR = Tue, VT_HRS = 3, VT_REASON = "VAC" });
                var codes = new Repository<HRTABL>(ctx);
                codes.InsertOnSubmit(new HRTABL { TB_NAME = "EDEM", TB_KEY = "S9W", TB_WORKSCHED = true });
                codes.SubmitChanges();
                new ScheduleRulesRepository(ctx, "1", Emp.ToString(), Boss.ToString(), "sch", true)
                    .AddScheduleRules(new HRWORKSCHDRULE { WR_DIV = "S9", WR_EMP = "S9W" });

                var sch = new ScheduleRepository(ctx, Emp.ToString(), true, Mon, Mon);
                sch.AddSchedule(Week(new DateTime(2091, 2, 1), 5));
                var main = Week(new DateTime(2091, 3, 1), 8);
                main.SD_MON_HRS2 = 7;
                sch.AddSchedule(main);
                MainScheduleId = main.SD_ID;
            }
            done = true;
        }

        /// <summary>A schedule of Emp from <paramref name="from"/> to the end of March 2091, Monday to Friday of week 1.</summary>
        public static HR_SCHEDULER Week(DateTime from, decimal hrs)
        {
            return new HR_SCHEDULER { SD_EMPNBR = Emp, SD_EDATE = from, SD_TDATE = new DateTime(2091, 3, 31),
                SD_MON_HRS = hrs, SD_TUE_HRS = hrs, SD_WED_HRS = hrs, SD_THU_HRS = hrs, SD_FRI_HRS = hrs, SD_SAT_HRS = 0, SD_SUN_HRS = 0 };
        }
    }
}
