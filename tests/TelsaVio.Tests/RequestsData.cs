using System;
using System.Linq;
using BRADEZADataAccess;

namespace TelsaVio.Tests
{
    /// <summary>
    /// Rows of the request tests (employees 7000–7999, user ids "req…"), put in through the project's repositories.
    /// The employees live in province "RQ", whose only holiday is Tuesday 2031-07-01; requests fall in 2031.
    /// </summary>
    static class RequestData
    {
        public const string Serial = "00000000001";
        public static readonly DateTime Holiday = new DateTime(2031, 7, 1);
        public static readonly DateTime Monday = new DateTime(2031, 6, 30);

        public static string Mail(int empnbr) { return "e" + empnbr + "@req7.test"; }

        static bool seeded;

        /// <summary>The holiday, the reasons ("RQLATE" warns 10 days ahead) and supervisor 7000 ("req7000", department RQD).</summary>
        static void Seed()
        {
            if (seeded) return;
            seeded = true;
            Host.Sql("DELETE FROM HR_HOLIDAY WHERE HL_STATE = 'RQ'");
            using (var ctx = Host.Ctx())
                new HolidayRepository(ctx, Serial, "7000", "7000", "req7000", true).AddHoliday(new HR_HOLIDAY { HL_COMPO = "001", HL_DATE = Holiday, HL_NAME = "Req day", HL_STATE = "RQ" });
            Host.Sql("DELETE FROM HRTABL WHERE TB_NAME = 'ADRE' AND TB_KEY IN ('RQLATE', 'RQSICK')");
            using (var ctx = Host.Ctx())
            {
                var mt = new MasterTRepository(ctx, Serial, "7000", "7000", "req7000", true);
                mt.AddReason(new HRTABL { TB_COMPNO = "001", TB_NAME = "ADRE", TB_KEY = "RQLATE", TB_DESC = "Late leave", TB_USR1 = "10" });
                mt.AddReason(new HRTABL { TB_COMPNO = "001", TB_NAME = "ADRE", TB_KEY = "RQSICK", TB_DESC = "Sick leave" });
            }
            Employee(7000, "Boss");
            User("req7000", 7000, false);
        }

        /// <summary>Employee empnbr (department RQD, province RQ) with his e-mail and employee-based user "req" + empnbr, and none of his old requests.</summary>
        public static HREMP Employee(int empnbr, string surname = "Req", Action<HREMP> with = null)
        {
            Seed();
            foreach (var t in new[] { "HR_VACTIMEOFF_REQ", "HR_VACTIMEOFF_REQ_WRK" })
                Host.Sql("DELETE FROM " + t + " WHERE VT_EMPNBR = {0}", empnbr);
            Host.Sql("DELETE FROM HR_ATTENDANCE WHERE AD_EMPNBR = {0}", empnbr);
            Host.Sql("DELETE FROM HREMP WHERE ED_EMPNBR = {0}", empnbr);
            var e = new HREMP { ED_COMPNO = "001", ED_EMPNBR = empnbr, ED_SURNAME = surname, ED_FNAME = "Ann", ED_EMP = "A", ED_PROV = "RQ", ED_DEPTNO = "RQD", ED_EMAIL = Mail(empnbr), ED_DOH = new DateTime(2015, 4, 1) };
            if (with != null) with(e);
            using (var ctx = Host.Ctx()) new EmployeeRepository(ctx).AddEmployee(e);
            User("req" + empnbr, empnbr, true);
            return e;
        }

        /// <summary>User userid; one who is not employee-based sees department RQD.</summary>
        public static void User(string userid, int empnbr, bool ebased, params string[] rights)
        {
            Host.Sql("DELETE FROM HR_SECURE_BASIC WHERE USERID = {0}", userid);
            Host.Sql("DELETE FROM HRPASDEP WHERE PD_USERID = {0}", userid);
            Host.Sql("DELETE FROM HR_SECURE_ACCESS WHERE USERID = {0}", userid);
            using (var ctx = Host.Ctx())
                new UsersRepository(ctx).AddUser(new HR_SECURE_BASIC { COMPNO = "001", USERID = userid, USERNAME = userid, PassWord = "pw", EMPNBR = empnbr, Empnbr_Based = ebased });
            if (!ebased)
                Host.Sql("INSERT INTO HRPASDEP (PD_USERID, PD_DEPT) VALUES ({0}, {1})", userid, "RQD");
            foreach (var f in rights)
                using (var ctx = Host.Ctx())
                    new PermissionsRepository(ctx).AddPermission(new HR_SECURE_ACCESS { COMPNO = "001", USERID = userid, FUNCTION = f, ACCESSABLE = true, Maintainable = true });
        }

        /// <summary>A request as the request page fills it in: employee without a schedule, 8 hours a day, supervisor super.</summary>
        public static HR_VACTIMEOFF_REQ New(int empnbr, DateTime from, DateTime to, string reason = "VAC", decimal hrs = 8, int super = 7000)
        {
            return new HR_VACTIMEOFF_REQ
            {
                VT_COMPNO = "001", VT_EMPNBR = empnbr, VT_EMPNAME = "Req, Ann", VT_REASON_TABL = "ADRE", VT_REASON = reason,
                VT_FROM = from, VT_TO = to, VT_HRS = hrs, VT_SUPER = super, VT_SUPEREMAIL = Mail(super), VT_EMPEMAIL = Mail(empnbr),
                VT_USERID = "req" + empnbr, VT_LUSER = "req" + empnbr, VT_REQDATE = DateTime.Today, VT_APPROVED = "SUBMITTED",
                VT_ISSCHEDULEREQ = false, VT_RULESUMMARY = "HasSchedule=False~", VT_EXCLUDE_HOLIDAY = true, VT_EXCLUDE_WEEKEND = true
            };
        }

        /// <summary>The page's repository of the signed-in employee (or supervisor) empnbr, on a context of its own.</summary>
        public static RequestRepository Repo(int empnbr, int shown = 0)
        {
            return new RequestRepository(Host.Ctx(), Serial, (shown == 0 ? empnbr : shown).ToString(), empnbr.ToString(), Mail(empnbr), "req" + empnbr);
        }

        /// <summary>Submits r as the request page does; its request number.</summary>
        public static int Submit(HR_VACTIMEOFF_REQ r)
        {
            using (var repo = Repo(r.VT_EMPNBR.Value)) return repo.AddRequest(r);
        }

        /// <summary>The stored request of number id, read afresh.</summary>
        public static HR_VACTIMEOFF_REQ Get(int id)
        {
            using (var repo = new RequestRepository(Host.Ctx())) return repo.GetRequestById(id);
        }

        /// <summary>The days (and hours) of request id in the work table.</summary>
        public static string Days(int id)
        {
            using (var w = new WRKRequestRepository(Host.Ctx()))
                return string.Join(" ", w.GetWrkRequestsByReqID(id).OrderBy(x => x.VT_DOR).Select(x => x.VT_DOR.Value.ToString("MM-dd") + "=" + x.VT_HRS.Value.ToString("0.##") + (x.VT_APPROVED == "APPROVED" ? "A" : "")));
        }

        /// <summary>The supervisor's approval as his page saves it, showing the request's employee.</summary>
        public static void Approve(int id, int super, string status = "APPROVED", int shown = 0)
        {
            using (var repo = Repo(super, shown == 0 ? Get(id).VT_EMPNBR.Value : shown))
            {
                var r = repo.GetRequestById(id);
                r.VT_APPROVED = status;
                repo.UpdateRequest(r, true);
            }
        }
    }
}
