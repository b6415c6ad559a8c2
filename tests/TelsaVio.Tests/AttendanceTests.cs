/*
 * Tests of the attendance and attendance-reason repositories against a real database, for
 * employees in the 8000s and dates in 2088. AttData builds rows and stores them through
 * AttendanceRepository, or inserts employee rows with plain SQL. Each test adds its own rows for
 * its own employee number and then checks lookups, hour totals, duplicate reports, updates and
 * deletes. Many tests pass reason lists or filters as SQL fragments, such as quoted code lists or
 * where clauses.
 */
using System;
using System.Data;
using System.Linq;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    /// <summary>Rows of the attendance tests (employees 8000-8999, users "att…", dates in 2088).</summary>
    static class AttData
    {
        /// <summary>
        /// Builds an unsaved row for company "001". The source defaults to "TM", and reqid ties the
        /// row to a time-off request.
        /// </summary>
        public static HR_ATTENDANCE Att(int emp, DateTime d, string reason, decimal hrs, string source = "TM", int? reqid = null) =>
            new HR_ATTENDANCE { AD_COMPNO = "001", AD_EMPNBR = emp, AD_DOA = d, AD_REASON = reason, AD_HRS = hrs, AD_SOURCE = source, AD_REQID = reqid };

        /// <summary>
        /// Stores all the rows through one context and returns the first row's AD_ATT_ID, which
        /// AddAttendance has to fill in. An empty call throws on rows[0].
        /// </summary>
        public static int Add(params HR_ATTENDANCE[] rows)
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var ar = new AttendanceRepository(ctx);
                foreach (var a in rows) ar.AddAttendance(a);
                return rows[0].AD_ATT_ID;
            }
        }

        /// <summary>
        /// Inserts with placeholders that the data context turns into parameters. Without dates,
        /// the vacation period is the whole of 2088.
        /// </summary>
        public static void Employee(int emp, string surname, string prov = "", decimal vac = 0, DateTime? vacFrom = null, DateTime? vacTo = null) =>
            Host.Sql("INSERT INTO HREMP (ED_COMPNO, ED_EMPNBR, ED_SURNAME, ED_FNAME, ED_PROV, ED_VAC, ED_PVAC, ED_EFDATE, ED_ETDATE, ED_SMOKER, ED_WITHSPOUSE) " +
                "VALUES ('001', {0}, {1}, 'Ann', {2}, {3}, 0, {4}, {5}, 0, 0)", emp, surname, prov, vac,
                vacFrom ?? new DateTime(2088, 1, 1), vacTo ?? new DateTime(2088, 12, 31));
    }

    public class AttAttendanceTests
    {
        static readonly DateTime D = new DateTime(2088, 3, 6);

        /// <summary>
        /// xUnit makes a new instance for each test, so every test runs signed in as "att1",
        /// employee 8001.
        /// </summary>
        public AttAttendanceTests() { Host.SignIn("att1", 8001); }

        [Fact]
        public void ReasonsAUserMayUseAreAddedUpdatedAndDeleted()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = new AttendanceSecurityRepository(ctx);
                r.AddAttendanceReason(new HR_SECURE_ATTENDANCE { USERID = "att1", CODENAME = "A8SK", DESCRIPTION = "Sick", ACCESSABLE = true });
                r.AddAttendanceReason(new HR_SECURE_ATTENDANCE { USERID = "att1", CODENAME = "A8NO", DESCRIPTION = "Hidden", ACCESSABLE = false });
                // A reason stored with ACCESSABLE false is left out of the user's list, though it
                // is still in the table.
                Assert.Equal(new[] { "A8SK" }, r.GetAttendanceReasonByUser("att1").Select(x => x.CODENAME));

                // GetAttendanceReasons returns every reason, inaccessible ones included, so the
                // hidden row can be found and edited.
                var row = r.GetAttendanceReasons().Single(x => x.CODENAME == "A8NO");
                row.ACCESSABLE = true;
                row.DESCRIPTION = "Shown";
                r.UpdateAttendanceReason(row);
                Assert.Contains(r.GetAttendanceReasonByUser("att1"), x => x.CODENAME == "A8NO" && x.DESCRIPTION == "Shown");

                r.DeleteAttendanceReason(row.ID);
                Assert.DoesNotContain(r.GetAttendanceReasonByUser("att1"), x => x.CODENAME == "A8NO");
            }
        }

        [Fact]
        public void AttendanceRecordsAreFoundUpdatedAndDeleted()
        {
            int reqid = 880001;
            // The rows are: day D, 8h A8VA from ESSAP with the request; D+1, 4h A8VA from TM; and
            // two 8h A8SK rows on D+2, one TSAP and one TM.
            int id = AttData.Add(AttData.Att(8001, D, "A8VA", 8, "ESSAP", reqid), AttData.Att(8001, D.AddDays(1), "A8VA", 4),
                AttData.Att(8001, D.AddDays(2), "A8SK", 8, "TSAP"), AttData.Att(8001, D.AddDays(2), "A8SK", 8, "TM"));
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var ar = new AttendanceRepository(ctx);
                // The end date is inclusive: all four rows, D+2 included.
                Assert.Equal(4, ar.GetAttendance(8001, D, D.AddDays(2)).Count);
                Assert.Equal(2, ar.GetAttendance(8001, D, D.AddDays(2), "A8VA").Count);
                // The fifth argument filters on hours as text. "4" matches only the D+1 row.
                Assert.Single(ar.GetAttendance(8001, D, D.AddDays(2), "A8VA", "4"));
                Assert.Single(ar.GetAttendance(8001, D, "A8VA"));
                Assert.Single(ar.GetAttendanceByDate(8001, D.AddDays(1), "A8VA"));
                Assert.Equal(id, ar.GetAttendance(reqid).Single().AD_ATT_ID);
                Assert.Single(ar.GetAttendance(reqid, 8001, "A8VA"));
                // A request counts as approved when attendance rows carry its id. reqid+1 has
                // none.
                Assert.True(ar.IsApprovedRequest(reqid));
                Assert.False(ar.IsApprovedRequest(reqid + 1));
                Assert.True(AttendanceRepository.HasAttendance(8001, D.AddDays(2), "A8SK"));
                Assert.False(AttendanceRepository.HasAttendance(8001, D.AddDays(2), "A8VA"));
                // only ESS/TS-approved rows
                Assert.Single(ar.GetESSorTSAttendance(8001, D, D.AddDays(2), "A8VA", "8"));
                // The only 4-hour A8VA row comes from TM, so the ESS/TS filter drops it.
                Assert.Empty(ar.GetESSorTSAttendance(8001, D, D.AddDays(2), "A8VA", "4"));

                // The update keeps the first row's id, so that row becomes 6h A8SK with the
                // default TM source. Its AD_REQID is left null.
                var upd = AttData.Att(8001, D, "A8SK", 6);
                upd.AD_ATT_ID = id;
                Assert.Equal(id, ar.UpdateAttendance(upd));
                Assert.Equal(6m, ar.GetAttendance(8001, D, "A8SK").Single().AD_HRS);

                // The D row now has 6 hours, so the "8" filter deletes only the TSAP row on D+2.
                Assert.Equal(1, ar.DeleteOldESSorTSAttendance(8001, D, D.AddDays(2), "A8SK", "8"));    // not the time-clock row
                // Deletes the one row still carrying reqid, the D row that was updated above.
                Assert.Equal(1, ar.DeleteRequestAttendance(reqid));
                var left = ar.GetAttendance(8001, D, D.AddDays(2));
                // Only the two time-clock rows remain, on D+1 and D+2.
                Assert.Equal(new[] { "TM", "TM" }, left.Select(a => a.AD_SOURCE));
                ar.DeleteAttendance(left[0].AD_ATT_ID);
                Assert.Single(ar.GetAttendance(8001, D, D.AddDays(2)));
            }
        }

        [Fact]
        public void HourTotalsAddTheReasonsOfADayAndOfARange()
        {
            // Employee 8002: on D, 3.5h A8VA and 2h A8SK; 8h A8VA on D+1; 1h A8VA on D+9.
            AttData.Add(AttData.Att(8002, D, "A8VA", 3.5m), AttData.Att(8002, D, "A8SK", 2), AttData.Att(8002, D.AddDays(1), "A8VA", 8),
                AttData.Att(8002, D.AddDays(9), "A8VA", 1));
            // The reasons go in as a quoted SQL list. Day D sums to 3.5 + 2 = 5.5.
            Assert.Equal(5.5, AttendanceRepository.GetSumOfHrs(8002, "'A8VA','A8SK'", D));
            Assert.Equal(0, AttendanceRepository.GetSumOfHrs(8002, "'A8XX'", D));
            // A8VA from D to D+1 is 3.5 + 8 = 11.5. An empty list below takes every reason: 3.5 +
            // 2 + 8 + 1 = 14.5.
            Assert.Equal(11.5, AttendanceRepository.GetSumOfHoursForReasonsInRangeByEmployee(8002, "'A8VA'", D, D.AddDays(1)));
            Assert.Equal(14.5, AttendanceRepository.GetSumOfHoursForReasonsInRangeByEmployee(8002, "", D, D.AddDays(9)));
        }

        [Fact]
        public void DuplicateReportListsRowsRepeatedForTheSameHoursDayAndReason()
        {
            AttData.Employee(8003, "Dupont");
            // The rows form two repeated groups, the two identical ESSAP rows on D and the
            // TM/ESSAP pair on D+1. The single 4h TM row on D+2 repeats nothing.
            AttData.Add(AttData.Att(8003, D, "A8VA", 8, "ESSAP"), AttData.Att(8003, D, "A8VA", 8, "ESSAP"),
                AttData.Att(8003, D.AddDays(1), "A8VA", 4, "TM"), AttData.Att(8003, D.AddDays(1), "A8VA", 4, "ESSAP"),
                AttData.Att(8003, D.AddDays(2), "A8VA", 4, "TM"));
            var ar = new AttendanceRepository();
            // The employee goes in as a string, and the mode number chooses the report shape.
            DataTable m1 = ar.GetDuplicateAttendances("8003", 1), m2 = ar.GetDuplicateAttendances("8003", 2), m3 = ar.GetDuplicateAttendances("8003", 3);
            Assert.Equal(2, m1.Rows.Count);                       // ESSAP-only pairs
            Assert.Equal(2, m2.Rows.Count);                       // one row per repeated group
            Assert.Equal(4, m3.Rows.Count);                       // every repeated row, any source
            // The name is built as surname, first name, then the employee number in parentheses.
            Assert.Equal("Dupont, Ann(8003)", m2.Rows[0]["Name"]);
            Assert.Equal(2, Convert.ToInt32(m2.Rows[0]["Repeated"]));
            // Rows without a request id get a generated reference text that names the attendance
            // id.
            Assert.StartsWith("No RefeNo Attendance ID=", (string)m3.Rows[0]["RefNo"]);
        }

        [Fact]
        public void PayPeriodConstructorLoadsTheRowsAndDisposesItsContext()
        {
            // The second row, on D+20, falls outside the 14-day period given to the constructor
            // below.
            AttData.Add(AttData.Att(8004, D, "A8VA", 8), AttData.Att(8004, D.AddDays(20), "A8VA", 8));
            var ctx = INFOHRDBDataContext.CreateContext();
            // ctx is not put in its own using block, so the repository's Dispose at the end of
            // this block is what the test counts on to release it.
            using (var ar = new AttendanceRepository(ctx, 8004, D, D.AddDays(13)))
            {
                Assert.Single(ar.Attendance);
                // GetAttendances takes a raw where clause. D+20 is 2088-03-26, after the 20th, so
                // one row matches.
                Assert.Single(ar.GetAttendances("AD_EMPNBR = 8004 AND AD_DOA > '2088-03-20'"));
            }
        }

        [Fact]
        public void OtherAttendanceOfARequestLeavesOutTheRequestsOwnRows()
        {
            int reqid;
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var req = new HR_VACTIMEOFF_REQ { VT_EMPNBR = 8005, VT_REASON = "A8VA", VT_FROM = D, VT_TO = D.AddDays(2), VT_HRS = 8 };
                new RequestRepository(ctx).AddRequest(req);
                // The request id is read after AddRequest, which fills it in.
                reqid = req.VT_REQID.Value;
            }
            // The D row belongs to the request. D+1 has the same reason inside the request's
            // range. D+2 has another reason, and D+3 is outside the range.
            AttData.Add(AttData.Att(8005, D, "A8VA", 8, "ESSAP", reqid), AttData.Att(8005, D.AddDays(1), "A8VA", 8),
                AttData.Att(8005, D.AddDays(2), "A8SK", 8), AttData.Att(8005, D.AddDays(3), "A8VA", 8));
            var other = new AttendanceRepository().GetOtherAttendance(reqid);
            // Only D+1 qualifies: the same reason and inside the request's dates, but not tied to
            // the request.
            Assert.Equal(new[] { D.AddDays(1) }, other.Select(a => a.AD_DOA.Value));
        }
    }
}
