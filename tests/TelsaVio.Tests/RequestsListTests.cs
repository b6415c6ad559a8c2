/*
 * Covers the read side of RequestRepository for employees 7040–7059. It tests an employee's
 * requests by kind and deletion, the status lists that depend on the user's read rights and
 * departments, the dated search, and raw where clauses with a sort. It also tests the duplicate
 * and long-request reports and the upkeep of the HR_VACTIMEOFF_REQ_WRK day table through
 * RunWorkTableCleanUp and ResetWorkTable. Some tests switch the sign-in to req7043 partway
 * through, after setting its rights with User. Request numbers are compared as arrays, so the
 * order is asserted unless a test sorts first.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.RequestData;

namespace TelsaVio.Tests
{
    /// <summary>An employee's requests, the search, the reports and the work table's upkeep (employees 7040–7059).</summary>
    public class RequestListTests
    {
        static readonly DateTime Wed = Monday.AddDays(2), Thu = Monday.AddDays(3), Fri = Monday.AddDays(4);

        public RequestListTests() { Host.SignIn("req7040", 7040); }

        static int[] Ids(IEnumerable<HR_VACTIMEOFF_REQ> rs) { return rs.Select(r => r.RefeNo).ToArray(); }

        [Fact]
        public void AnEmployeesRequestsComeBackByKindAndDeletion()
        {
            Employee(7040);
            int v1 = Submit(New(7040, Wed, Wed)), t1 = Submit(New(7040, Fri, Fri, "RQSICK")), v2 = Submit(New(7040, Monday, Monday)), vd = Submit(New(7040, Thu, Thu));
            using (var repo = Repo(7040))
            {
                repo.SoftDelete(vd);
                // The order is VT_FROM descending: Friday's t1, Thursday's vd, Wednesday's v1,
                // then Monday's v2. The deleted vd is still listed here.
                Assert.Equal(new[] { t1, vd, v1, v2 }, Ids(repo.GetEmployeeRequests(7040)));
                // The kind lists split on deletion: false gives the active requests and true gives
                // only the deleted ones.
                Assert.Equal(new[] { v1, v2 }, Ids(repo.GetVacationRequests(false)));
                Assert.Equal(new[] { vd }, Ids(repo.GetVacationRequests(true)));
                Assert.Equal(new[] { t1 }, Ids(repo.GetTimeRequests(false)));
                Assert.Empty(repo.GetTimeRequests(true));
                Assert.Equal(Fri, repo.GetRequestById(t1).VT_FROM);
                Assert.Null(repo.GetRequestById(-1));
                // User req7040 sees only employee 7040, not 704.
                Employee(704);
                int other = Submit(New(704, Wed, Wed));
                Assert.Equal(v1, repo.GetActiveRequestById("req7040", v1).RefeNo);
                Assert.Null(repo.GetActiveRequestById("req7040", other));
            }
        }

        [Fact]
        public void GetEmployeeRequestsByStatusGivesTheOpenRequestsOfTheKindsTheUserMayRead()
        {
            Employee(7041);
            User("req7041", 7041, true, "ESS_Vacation_Req", "ESS_Time_Req");
            int sub = Submit(New(7041, Fri, Fri)), rej = Submit(New(7041, Thu, Thu)), app = Submit(New(7041, Wed, Wed)), time = Submit(New(7041, Monday, Monday, "RQSICK"));
            Approve(rej, 7000, "REJECTED");
            Approve(app, 7000);
            using (var repo = Repo(7041))
            {
                repo.SoftDelete(Submit(New(7041, Monday, Monday)));
                // Under SUBMITTED, the rejected rej comes back with sub, Friday before Thursday.
                // The approved, time and deleted requests do not.
                Assert.Equal(new[] { sub, rej }, Ids(repo.GetEmployeeRequestsByStatus(7041, true, "SUBMITTED", false, false, "req7041", 7041, Mail(7041))));
                Assert.Equal(new[] { app }, Ids(repo.GetEmployeeRequestsByStatus(7041, true, "APPROVED", false, false, "req7041", 7041, Mail(7041))));
                Assert.Equal(new[] { time }, Ids(repo.GetEmployeeRequestsByStatus(7041, false, "SUBMITTED", false, false, "req7041", 7041, Mail(7041))));
                // The overload without login, number and mail throws.
                Assert.Throws<Exception>(() => repo.GetEmployeeRequestsByStatus(7041, true, "SUBMITTED"));
            }
            Host.SignIn("req7043", 7043);
            User("req7043", 7043, false, "ESS_Vacation_Req");
            using (var repo = Repo(7043, 7041))
            {
                // req7043 holds only ESS_Vacation_Req, so time requests come back empty.
                Assert.Empty(repo.GetEmployeeRequestsByStatus(7041, false, "SUBMITTED", false, false, "req7043", 7043, Mail(7043)));
                // Counting 7041's open vacation requests gives 2 (sub and rej). Setting the flag
                // after the status to true gives 1.
                Assert.Equal(2, repo.GetEmployeeRequestsByStatusCount(7041, true, "SUBMITTED", false, "req7043", 7043, Mail(7043)));
                Assert.Equal(1, repo.GetEmployeeRequestsByStatusCount(7041, true, "SUBMITTED", true, "req7043", 7043, Mail(7043)));
            }
            // A user with neither read right gets no requests.
            Host.SignIn("req7043", 7043);
            User("req7043", 7043, false);
            using (var repo = Repo(7043, 7041))
                Assert.Empty(repo.GetEmployeeRequestsByStatus(7041, true, "SUBMITTED", false, false, "req7043", 7043, Mail(7043)));
        }

        [Fact]
        public void GetEmployeeRequestsByStatusGivesAnEmployeeOutsideTheDepartmentsOnlyWhatWasSubmittedToTheLogin()
        {
            Employee(7042, with: e => e.ED_DEPTNO = "RQX");
            User("req7043", 7043, false, "ESS_Vacation_Req", "ESS_Time_Req");
            Host.SignIn("req7043", 7043);
            int mine = Submit(New(7042, Wed, Wed, super: 7043));
            Submit(New(7042, Thu, Thu));
            // These are ten Friday requests a week apart, all addressed to 7043. Reverse lists the
            // latest first, the order the repository returns.
            var more = Enumerable.Range(0, 10).Select(i => Submit(New(7042, Fri.AddDays(7 * i), Fri.AddDays(7 * i), super: 7043))).Reverse().ToArray();
            using (var repo = Repo(7043, 7042))
            {
                // With the fourth argument true, all eleven come back latest first, ending with
                // mine. The Thursday request not addressed to 7043 never appears.
                Assert.Equal(more.Concat(new[] { mine }).ToArray(), Ids(repo.GetEmployeeRequestsByStatus(7042, true, "SUBMITTED", true, false, "req7043", 7043, Mail(7043))));
                // With that argument false, only ten come back, and mine, the earliest, drops out.
                Assert.Equal(more, Ids(repo.GetEmployeeRequestsByStatus(7042, true, "SUBMITTED", false, false, "req7043", 7043, Mail(7043))));
                Assert.Throws<Exception>(() => repo.GetEmployeeRequestsByStatus(7042, true, "SUBMITTED", false, false, "req7043", 7043, ""));
            }
        }

        [Fact]
        public void SearchActiveRequestsFindsTheActiveRequestsInTheDatesThatTheUserMaySee()
        {
            Employee(7044);
            Employee(7045, with: e => e.ED_DEPTNO = "RQX");
            User("req7043", 7043, false);
            int a = Submit(New(7044, Wed, Thu)), c = Submit(New(7044, Fri, Fri, "RQSICK")), late = Submit(New(7044, Fri.AddDays(7), Fri.AddDays(7)));
            int x = Submit(New(7045, Wed, Wed, super: 7043)), y = Submit(New(7045, Thu, Thu));
            Approve(c, 7000);
            string f = "2031-07-01", t = "2031-07-04";
            // The employee number and mail come from the digits after the login's first three
            // characters, so req7043 gives 7043. f and t are read each time the lambda runs, which
            // lets the blank dates set later take effect.
            Func<string, string, string, bool, bool, bool, int[]> search = (refno, emp, user, sub, vac, time) =>
                Ids(RequestRepository.SearchActiveRequests(refno, emp, f, t, user, Helpers.GetInt(user.Substring(3)), Mail(Helpers.GetInt(user.Substring(3))), false, sub, vac, time));

            // req7043 sees 7044's requests and x, which was submitted to him. He does not see y,
            // from outside the departments, or late, which lies past t. Other tests' rows may
            // match, so only membership is checked.
            var sup = search(null, null, "req7043", false, true, true);
            Assert.True(new[] { a, c, x }.All(sup.Contains) && !sup.Contains(late) && !sup.Contains(y));
            Assert.Equal(new[] { x }, search(null, "7045", "req7043", false, true, true));
            // req7044 sees his own c and a, Friday first.
            Assert.Equal(new[] { c, a }, search(null, null, "req7044", false, true, true));
            // The submitted flag drops the approved c.
            Assert.Equal(new[] { a }, search(null, null, "req7044", true, true, true));
            Assert.Equal(new[] { a }, search(null, null, "req7044", false, true, false));
            Assert.Equal(new[] { c }, search(null, null, "req7044", false, false, true));
            Assert.Empty(search(null, null, "req7044", false, false, false));
            // A request number finds late although it lies past the dates.
            Assert.Equal(new[] { late }, search(late.ToString(), null, "req7044", false, true, true));
            // Without dates the search is not limited to a span.
            f = t = "";
            Assert.Equal(new[] { a, c, late }, search(null, null, "req7044", false, true, true).OrderBy(i => i));
        }

        [Fact]
        public void GetRequestsTakesTheWhereAndASafeSort()
        {
            Employee(7046);
            Employee(7047);
            int a = Submit(New(7046, Wed, Wed)), b = Submit(New(7046, Fri, Fri)), c = Submit(New(7047, Thu, Thu));
            using (var repo = Repo(7046))
            {
                Assert.Equal(new[] { a, b }, Ids(repo.GetRequests("VT_EMPNBR = 7046", "VT_FROM")));
                Assert.Equal(new[] { b, a }, Ids(repo.GetRequests("VT_EMPNBR = 7046", "VT_FROM DESC")));
                // A sort text with a trailing statement is expected to give b, a, not the a, b
                // that VT_FROM alone gives, so the text is not applied as written.
                Assert.Equal(new[] { b, a }, Ids(repo.GetRequests("VT_EMPNBR = 7046", "VT_FROM; DELETE FROM HREMP")));
                repo.UseDepartmentSecurity = true;
                repo.EmployeeIDsBasedOnDepartmentSecurity = "7047";
                // With department security on, only the numbers in
                // EmployeeIDsBasedOnDepartmentSecurity pass, though the where clause names both
                // employees. The sort argument can be left out.
                Assert.Equal(new[] { c }, Ids(repo.GetRequests("VT_EMPNBR IN (7046, 7047)")));
            }
        }

        [Fact]
        public void GetAllDuplicatesListsTheActiveRequestsMadeTwice()
        {
            Employee(7048, "Twice");
            int a = Submit(New(7048, Wed, Thu)), b = Submit(New(7048, Wed, Thu));
            Submit(New(7048, Fri, Fri));
            using (var repo = Repo(7048)) repo.SoftDelete(Submit(New(7048, Wed, Thu)));
            using (var repo = Repo(7048))
            {
                // The report covers every employee, so this test's rows are picked by the Name
                // column, which ends in the employee number in brackets.
                var rows = repo.GetAllDuplicates().Select().Where(r => r["Name"].ToString() == "Twice, Ann(7048)").ToList();
                // RefNo holds an HTML link to TraceRequest.aspx with the number as its text. Only
                // a and b are reported, since the third Wednesday–Thursday copy is deleted and the
                // Friday request differs.
                Assert.Equal(new[] { a, b }.Select(i => "<a target=_blank href='../ESS/TraceRequest.aspx?rid=" + i + "'>" + i + "</a>"),
                    rows.Select(r => r["RefNo"].ToString()).OrderBy(s => s));
                // Each duplicate row shows 8 hours, the shared dates and SUBMITTED.
                Assert.All(rows, r => Assert.Equal(new object[] { 8m, Wed, Thu, "SUBMITTED" }, new[] { r["Hours"], r["From"], r["To"], r["Status"] }));
            }
        }

        [Fact]
        public void GetLargeRequestsListsTheActiveRequestsOfMoreThanFifteenDays()
        {
            Employee(7049);
            // Monday to Monday+15 spans 16 calendar days and is listed with 16. Monday to
            // Monday+14, 15 days, is not listed, so weekend days count and exactly fifteen is not
            // enough.
            int big = Submit(New(7049, Monday, Monday.AddDays(15))), fifteen = Submit(New(7049, Monday, Monday.AddDays(14)));
            var rows = RequestRepository.GetLargeRequests().Select().Where(r => (int)r["Employee Number"] == 7049).ToList();
            Assert.Equal(new object[] { big, 16, "Req, Ann" }, new[] { rows.Single()["RefeNo"], rows.Single()["Number of Days"], rows.Single()["Full Name"] });
        }

        [Fact]
        public void RunWorkTableCleanUpRemovesTheDaysOfRequestsGone()
        {
            Employee(7050);
            int gone = Submit(New(7050, Wed, Thu)), kept = Submit(New(7050, Fri, Fri));
            // A request row removed outside the repository leaves its days behind.
            Host.Sql("DELETE FROM HR_VACTIMEOFF_REQ WHERE VT_REQID = {0}", gone);
            Assert.Equal("07-02=8 07-03=8", Days(gone));
            // Its two rows, and any rows of request number 0, which the clean-up's "IN (…, 0)" takes along.
            Assert.InRange(WRKRequestRepository.RunWorkTableCleanUp(7050), 2, int.MaxValue);
            Assert.Equal("", Days(gone));
            Assert.Equal("07-04=8", Days(kept));
            // A second run for 7050 has nothing left to remove.
            Assert.Equal(0, WRKRequestRepository.RunWorkTableCleanUp(7050));
        }

        [Fact]
        public void ResetWorkTableRelogsTheDaysOfRequestsNotYetLogged()
        {
            Employee(7051);
            int id = Submit(New(7051, Wed, Thu));
            Host.Sql("DELETE FROM HR_VACTIMEOFF_REQ_WRK WHERE VT_REQID = {0}", id);
            using (var repo = Repo(7051))
            {
                // The first call relogs the one request whose days were deleted and returns 1.
                // Once VT_ISWRKLOGGED is set, the second call finds nothing.
                Assert.Equal(1, repo.ResetWorkTable(7051));
                Assert.Equal(0, repo.ResetWorkTable(7051));
            }
            Assert.Equal("07-02=8 07-03=8", Days(id));
            Assert.True(Get(id).VT_ISWRKLOGGED);

            // Tuesday is a holiday of province RQ only: each employee's days follow his own province.
            Employee(7052, with: e => e.ED_PROV = "RX");
            int[] both = { Submit(New(7051, Monday, Holiday)), Submit(New(7052, Monday, Holiday)) };
            Host.Sql("DELETE FROM HR_VACTIMEOFF_REQ_WRK WHERE VT_REQID IN ({0}, {1})", both[0], both[1]);
            // Marking every other request as logged leaves these two as the only work for the
            // no-argument ResetWorkTable.
            Host.Sql("UPDATE HR_VACTIMEOFF_REQ SET VT_ISWRKLOGGED = 1 WHERE VT_REQID NOT IN ({0}, {1})", both[0], both[1]);
            using (var repo = Repo(7051))
                repo.ResetWorkTable();
            // 7051, whose province has the Tuesday holiday, gets Monday only; 7052 in RX keeps
            // both days.
            Assert.Equal(new[] { "06-30=8", "06-30=8 07-01=8" }, both.Select(Days));
        }
    }
}
