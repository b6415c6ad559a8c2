/*
 * Puts the shared dashboard test rows in the database once per process: six employees, Ann's
 * attendance, hourly entitlements, salaries and time-off requests. Ensure first deletes every
 * earlier row in the 10000-10999 range and every "dash"-prefixed rule, item and override, then
 * inserts fresh ones through the repositories. Dates are taken relative to Today, so the expected
 * balances in the summary hold whatever the current year is. Text turns a widget's DataTable into
 * a string that tests can compare.
 */
using System;
using System.Data;
using System.Linq;
using BRADEZADataAccess;

namespace TelsaVio.Tests
{
    /// <summary>
    /// The rows the dashboard tests read, put in once per run through the project's repositories
    /// (employees 10000-10999, users "dash…"). Boss 10000 signs in as "dashboss"; DeptSec selects 10001-10005.
    /// Ann: vacation 80 + 8 less 16 taken this year = 72; sick 40 less 8 = 32; OT 10 earned, CT 4 taken;
    /// hourly BANK 5 + 20 - 3 (latest period) and FLT 8 - 2 = 28; paid 20/h. New: hired this year, vacation 40,
    /// 52000 a year at 40 h a week = 25/h. Gone left yesterday, Leaving leaves next month, Old left last year.
    /// </summary>
    internal static class DashSeed
    {
        public const int Boss = 10000, Ann = 10001, New = 10002, Gone = 10003, Leaving = 10004, Old = 10005;
        /// <summary>
        /// DeptSec is a SQL condition that selects every employee but the boss.
        /// </summary>
        public const string User = "dashboss", Serial = "00000000001", DeptSec = "ED_EMPNBR BETWEEN 10001 AND 10005";
        /// <summary>
        /// These are read once, when the class first loads. A run that crosses midnight keeps the
        /// earlier date.
        /// </summary>
        public static readonly DateTime Today = DateTime.Today, Jan1 = new DateTime(Today.Year, 1, 1), Dec31 = new DateTime(Today.Year, 12, 31);
        /// <summary>
        /// Set only once seeding has finished. If a call fails partway, the next call runs the
        /// deletes and inserts again.
        /// </summary>
        static bool done;

        public static void Ensure()
        {
            if (done) return;
            Host.SignIn(User, Boss);
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // Each entry ends with its employee column, so appending BETWEEN completes the
                // range condition for that table.
                foreach (var t in new[] { "HREMP WHERE ED_EMPNBR", "HR_ATTENDANCE WHERE AD_EMPNBR", "HR_VACTIMEOFF_REQ WHERE VT_EMPNBR",
                    "HR_VACTIMEOFF_REQ_WRK WHERE VT_EMPNBR", "HRENTHRS WHERE HE_EMPNBR", "HR_SALARY_HISTORY WHERE SH_EMPNBR" })
                    ctx.ExecuteCommand("DELETE FROM " + t + " BETWEEN {0} AND {1}", 10000, 10999);
                ctx.ExecuteCommand("DELETE FROM HR_DASHBOARD_RULE WHERE DB_USERID LIKE {0} OR DB_ITEM_CODE LIKE {0}", "dash%");
                ctx.ExecuteCommand("DELETE FROM HR_DASHBOARD_ITEM WHERE DB_ITEMCODE LIKE {0}", "dash%");
                ctx.ExecuteCommand("DELETE FROM HR_DASHITEM_OVERRIDE WHERE DB_SERIAL LIKE {0} OR DB_ITEMCODE LIKE {0}", "dash%");
            }
            // A new context does the inserts, after the deletes have run in the previous one.
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var emps = new EmployeeRepository(ctx);
                emps.AddEmployee(new HREMP { ED_EMPNBR = Boss, ED_SURNAME = "Dash", ED_FNAME = "Boss", ED_DOH = new DateTime(2000, 1, 1) });
                emps.AddEmployee(new HREMP { ED_EMPNBR = Ann, ED_SURNAME = "Dash", ED_FNAME = "Ann", ED_DOH = new DateTime(2015, 3, 1),
                    ED_VAC = 80, ED_PVAC = 8, ED_EFDATE = Jan1, ED_ETDATE = Dec31, ED_SICK = 40, ED_EFDATES = Jan1, ED_ETDATES = Dec31 });
                emps.AddEmployee(new HREMP { ED_EMPNBR = New, ED_SURNAME = "Dash", ED_FNAME = "New", ED_DOH = Jan1, ED_VAC = 40 });
                emps.AddEmployee(new HREMP { ED_EMPNBR = Gone, ED_SURNAME = "Dash", ED_FNAME = "Gone", ED_DOH = new DateTime(2010, 1, 1), ED_LDAY = Today.AddDays(-1) });
                emps.AddEmployee(new HREMP { ED_EMPNBR = Leaving, ED_SURNAME = "Dash", ED_FNAME = "Leaving", ED_DOH = new DateTime(2012, 1, 1), ED_LDAY = Today.AddDays(30) });
                emps.AddEmployee(new HREMP { ED_EMPNBR = Old, ED_SURNAME = "Dash", ED_FNAME = "Old", ED_DOH = new DateTime(2005, 1, 1), ED_LDAY = Jan1.AddDays(-10) });

                var att = new AttendanceRepository(ctx);
                // The 5 VAC hours dated last year fall outside this year's period, so only the 16
                // count: 80 + 8 - 16 = 72.
                foreach (var a in new[] { Tuple.Create("VAC", 16m, Jan1), Tuple.Create("VAC", 5m, Jan1.AddYears(-1)), Tuple.Create("SICK", 8m, Jan1),
                    Tuple.Create("OT15", 10m, Jan1), Tuple.Create("CT", 4m, Jan1) })
                    att.AddAttendance(new HR_ATTENDANCE { AD_EMPNBR = Ann, AD_REASON = a.Item1, AD_HRS = a.Item2, AD_DOA = a.Item3 });

                var ent = new HoulyEntRepository(ctx);
                // The last year BANK period is not the latest one, so its 10 hours stay out of the
                // 5 + 20 - 3 = 22 that are added to FLT's 6 for 28.
                ent.AddHoulyEnt(new HRENTHR { HE_EMPNBR = Ann, HE_TYPE = "BANK", HE_FDATE = Jan1.AddYears(-1), HE_TDATE = Jan1.AddDays(-1), HE_ENTITLE = 10 });
                ent.AddHoulyEnt(new HRENTHR { HE_EMPNBR = Ann, HE_TYPE = "BANK", HE_FDATE = Jan1, HE_TDATE = Dec31, HE_PREV = 5, HE_ENTITLE = 20, HE_TAKEN = 3 });
                ent.AddHoulyEnt(new HRENTHR { HE_EMPNBR = Ann, HE_TYPE = "FLT", HE_FDATE = Jan1, HE_TDATE = Dec31, HE_ENTITLE = 8, HE_TAKEN = 2 });

                // Salaries are inserted directly into the table and saved by SubmitChanges. Only
                // the rows with SH_CURRENT set are current. New's annual 52000 at 40 h a week is
                // 52000 / (52 * 40) = 25 an hour.
                var pay = ctx.GetTable<HR_SALARY_HISTORY>();
                pay.InsertOnSubmit(new HR_SALARY_HISTORY { SH_EMPNBR = Ann, SH_CURRENT = false, SH_SALCD = "H", SH_SALARY = 15 });
                pay.InsertOnSubmit(new HR_SALARY_HISTORY { SH_EMPNBR = Ann, SH_CURRENT = true, SH_SALCD = "H", SH_SALARY = 20 });
                pay.InsertOnSubmit(new HR_SALARY_HISTORY { SH_EMPNBR = New, SH_CURRENT = true, SH_SALCD = "A", SH_SALARY = 52000, SH_WHRS = 40 });
                ctx.SubmitChanges();

                // Ann's requests: vacation approved to come, approved past, pending, rejected and deleted; sick to come; two of other time.
                var req = new RequestRepository(ctx);
                // The offsets are days from Today. A negative offset puts the request in the past,
                // and the flagged one is stored as deleted.
                foreach (var r in new[] { Req("VAC", "APPROVED", 10, 12, 24), Req("VAC", "APPROVED", -20, -20, 8), Req("VAC", "SUBMITTED", 30, 30, 8),
                    Req("VAC", "REJECTED", 40, 40, 8), Req("VAC", "APPROVED", 50, 50, 8, true), Req("SICK", "APPROVED", 2, 2, 4),
                    Req("PERS", "SUBMITTED", 5, 5, 4), Req("PERS", "APPROVED", -3, -3, 4) })
                    req.AddRequest(r);
            }
            // Set only after both contexts have finished without an exception.
            done = true;
        }

        /// <summary>
        /// Every request belongs to Ann, and VT_HRS and VT_TOTHRS get the same hours.
        /// </summary>
        static HR_VACTIMEOFF_REQ Req(string reason, string status, int from, int to, decimal hours, bool deleted = false)
        {
            return new HR_VACTIMEOFF_REQ { VT_EMPNBR = Ann, VT_REASON = reason, VT_APPROVED = status, VT_FROM = Today.AddDays(from),
                VT_TO = Today.AddDays(to), VT_HRS = hours, VT_TOTHRS = hours, VT_DELFLAG = deleted };
        }

        /// <summary>A widget's table as text: its rows' values joined by "|", the rows by ";".</summary>
        public static string Text(object table)
        {
            // Dates become yyyy-MM-dd, decimals get two places, and anything else goes through
            // Convert.ToString, so a DBNull cell gives "". For example, a row of a date in 2088,
            // 8m and "VAC" gives "2088-03-06|8.00|VAC".
            return string.Join(";", ((DataTable)table).Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray.Select(v =>
                v is DateTime ? ((DateTime)v).ToString("yyyy-MM-dd") : v is decimal ? ((decimal)v).ToString("0.00") : Convert.ToString(v)))));
        }
    }
}
