/*
 * Exercises RequestRepository from the supervisor's side: the inbox list with its flags, paging
 * and sort, the employee and supervisor counters, the processed and unprocessed counts, the
 * attendance and statutory-holiday checks made before approval, and putting an approved request
 * back to submitted. Tests seed employees 7030–7039 through the RequestData helpers. Three of them
 * rebuild the same five requests by calling Inbox, and attendance rows go in through the
 * Attendance helper. Results are compared as arrays of request numbers, so the order is asserted
 * unless a test sorts first.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.RequestData;

namespace TelsaVio.Tests
{
    /// <summary>The supervisor's inbox and counters, the checks before approval and a reset (employees 7030–7039).</summary>
    public class RequestInboxTests
    {
        static readonly DateTime Wed = Monday.AddDays(2), Thu = Monday.AddDays(3), Fri = Monday.AddDays(4);

        /// <summary>
        /// xUnit creates the class once per test, so every test starts signed in as req7030, the
        /// supervisor of the inbox.
        /// </summary>
        public RequestInboxTests() { Host.SignIn("req7030", 7030); }

        /// <summary>Supervisor 7030's inbox: a (7031 VAC, submitted), a2 (7032 VAC, submitted, by e-mail only), b (7031 time, approved), c (7032 VAC, rejected), d (7032 time, deleted).</summary>
        static int[] Inbox()
        {
            Employee(7030, "Chief");
            Employee(7031, "Able");
            Employee(7032, "Baker");
            // a2 names supervisor 7000, so wherever ids[1] shows up in 7030's lists, the match
            // came from VT_SUPEREMAIL alone.
            var a2 = New(7032, Fri, Fri, super: 7000);
            a2.VT_SUPEREMAIL = Mail(7030);
            // ids[0] to ids[4] are a, a2, b, c and d in that order, and the RQSICK ones are the
            // time requests.
            int[] ids = { Submit(New(7031, Wed, Thu, super: 7030)), Submit(a2), Submit(New(7031, Fri, Fri, "RQSICK", super: 7030)),
                Submit(New(7032, Monday, Monday, super: 7030)), Submit(New(7032, Thu, Thu, "RQSICK", super: 7030)) };
            Approve(ids[2], 7030);
            Approve(ids[3], 7030, "REJECTED");
            // d is deleted by its own employee, 7032, and keeps its row, so the deleted filter can
            // still return ids[4].
            using (var repo = Repo(7032)) repo.SoftDelete(ids[4]);
            return ids;
        }

        static int[] Ids(System.Collections.Generic.IEnumerable<HR_VACTIMEOFF_REQ> rs) { return rs.Select(r => r.RefeNo).ToArray(); }

        [Fact]
        public void GetSupervisorRequestsGivesTheRequestsSubmittedToHimSortedAndPaged()
        {
            var ids = Inbox();
            using (var repo = Repo(7030))
            {
                // With all flags false the call lists the two still-submitted requests, and
                // VT_FROM DESC puts Friday's a2 before Wednesday's a. The 0 and 10 are page index
                // and size, so page 1 of size 1 on the next line leaves only a.
                Assert.Equal(new[] { ids[1], ids[0] }, Ids(repo.GetSupervisorRequests(false, false, false, false, 0, 10, "VT_FROM DESC", true, "7030")));
                Assert.Equal(new[] { ids[0] }, Ids(repo.GetSupervisorRequests(false, false, false, false, 1, 1, "VT_FROM DESC", true, "7030")));
                Assert.Equal(new[] { ids[3], ids[2] }, Ids(repo.GetSupervisorRequests(true, false, false, false, 0, 10, "VT_FROM", true, "7030")));
                Assert.Equal(new[] { ids[4] }, Ids(repo.GetSupervisorRequests(false, false, true, false, 0, 10, "", true, "7030")));
                // With the eighth argument false, "7031" brings back none of employee 7031's
                // requests, only a2, the e-mail match.
                Assert.Equal(new[] { ids[1] }, Ids(repo.GetSupervisorRequests(false, false, false, false, 0, 10, "VT_FROM", false, "7031")));
                // The second flag reaches past this test's rows, so only membership is checked;
                // the approved b stays out.
                var all = Ids(repo.GetSupervisorRequests(false, true, false, false, 0, 1000, "VT_FROM", true, "7030"));
                Assert.Contains(ids[0], all);
                Assert.DoesNotContain(ids[2], all);
                Assert.Contains(ids[0], Ids(repo.GetSupervisorRequests(false, false, false, true, 0, 1000, "VT_FROM", true, "7030")));
                Assert.Equal(new[] { ids[2], ids[3] }, Ids(repo.GetSupervisorRequests(true, false, false, true, 0, 1000, "VT_FROM", true, "7030")).Intersect(ids).OrderBy(i => i));
                Assert.Equal(2, repo.GetSupervisorRequestsTable(false, false, false, false, true, true, "7030").Rows.Count);
                Assert.Equal(new[] { ids[0], ids[1] }, Ids(repo.GetSupervisorRequests(false, false, false, false, true, true, "7030")).OrderBy(i => i));
            }
        }

        [Fact]
        public void TheCountersCountTheEmployeesAndTheSupervisorsRequestsByKindAndStatus()
        {
            var ids = Inbox();
            using (var repo = new RequestRepository(Serial, "7032", "7030", Mail(7030), "req7030", true, true))
            {
                // On employee 7032's side, a2 is submitted and unprocessed, c is rejected, d is
                // deleted and no time request is approved. All is 2 (a2 and c), so the deleted d
                // is not counted.
                Assert.Equal(new[] { 1, 1, 0, 1, 1, 2 }, new[] { repo.UnProccessedV, repo.RejectedV, repo.ApprovedT, repo.Deleted, repo.SubmittedV, repo.All });
                // On supervisor 7030's side, a and a2 are unprocessed, b is the approved time
                // request and c the rejected vacation request. Of the 4 in SupervisorAll, b and c
                // are processed and a and a2 are submitted, with d again left out.
                Assert.Equal(new[] { 2, 0, 1, 1, 4, 2, 2 }, new[] { repo.SupervisorVUnProccessed, repo.SupervisorTUnProccessed, repo.SupervisorTApproved,
                    repo.SupervisorVRejected, repo.SupervisorAll, repo.SupervisorProcessed, repo.SupervisorSubmitted });
                Assert.Equal(new[] { ids[1], ids[0] }, Ids(repo.GetRequsetsData("SVACR_CTR")));
                Assert.Equal(new[] { ids[4] }, Ids(repo.GetRequsetsData("EDEL_CTR")));
                // ETIMEAPPR_CTR, whose count ApprovedT is 0 above, gives null rather than an empty
                // list.
                Assert.Null(repo.GetRequsetsData("ETIMEAPPR_CTR"));
            }
        }

        [Fact]
        public void GetProcessedAndGetUnProcessedCountTheActiveRequestsSubmittedToTheLogin()
        {
            Inbox();
            using (var repo = Repo(7030))
                Assert.Equal(new[] { 2, 2 }, new[] { repo.GetProcessed(), repo.GetUnProcessed() });
        }

        static void Attendance(int empnbr, DateTime d, string reason, decimal hrs, int? reqid = null)
        {
            using (var a = new AttendanceRepository(Host.Ctx()))
                a.AddAttendance(new HR_ATTENDANCE { AD_COMPNO = "001", AD_EMPNBR = empnbr, AD_DOA = d, AD_REASON = reason, AD_HRS = hrs, AD_REQID = reqid, AD_SOURCE = "ESSAP" });
        }

        [Fact]
        public void ValidateRequestForApprovalListsTheDaysAlreadyInAttendance()
        {
            Employee(7033);
            int id = Submit(New(7033, Wed, Fri));
            using (var repo = Repo(7030, 7033))
            {
                Assert.Equal("OK", repo.ValidateRequestForApproval(id));
                Attendance(7033, Thu, "VAC", 8);
                Attendance(7033, Fri, "RQSICK", 8);
                // Thursday's VAC row is reported and Friday's RQSICK row is not. Each day is
                // written as MMMM dd, yyyy and followed by a newline.
                Assert.Equal(Thu.ToString("MMMM dd, yyyy") + "\n", repo.ValidateRequestForApproval(id));
                // CancelRequest returns the cancelling request's number, and that request passes
                // although Thursday is in attendance. An unknown number gives F.
                Assert.Equal("OK", repo.ValidateRequestForApproval(repo.CancelRequest(id)));
                Assert.Equal("F", repo.ValidateRequestForApproval(-1));
            }
        }

        [Fact]
        public void HasStatHolidayTellsWhetherTheRequestTakesInTheProvincesHoliday()
        {
            Employee(7034);
            Employee(7035, with: e => e.ED_PROV = "ZZ");
            using (var repo = Repo(7030, 7034))
            {
                // Monday to Wednesday takes in Tuesday, the holiday of the default province.
                // Employee 7035's province ZZ has none, and a missing request gives false.
                Assert.True(repo.HasStatHoliday(Submit(New(7034, Monday, Wed))));
                Assert.False(repo.HasStatHoliday(Submit(New(7034, Wed, Fri))));
                Assert.False(repo.HasStatHoliday(Submit(New(7035, Monday, Wed))));
                Assert.False(repo.HasStatHoliday(-1));
            }
        }

        [Fact]
        public void HasPositiveRequestWantsTheHoursInAttendanceOnEveryDayNotExcluded()
        {
            Employee(7036);
            Employee(7037, with: e => e.ED_PROV = "ZZ");
            Attendance(7036, Wed, "VAC", 8);
            Attendance(7036, Thu, "VAC", 8);
            using (var repo = Repo(7030, 7037))
            {
                Assert.True(repo.HasPositiveRequest(7036, -8, "VAC", Wed, Thu, false, false, false, false));
                Assert.False(repo.HasPositiveRequest(7036, 8, "VAC", Wed, Fri, false, false, false, false));
                Assert.False(repo.HasPositiveRequest(7036, 8, "RQSICK", Wed, Wed, false, false, false, false));
                // With the eighth argument true, Holiday to Thursday holds on the Wednesday and
                // Thursday rows alone, so the holiday itself needs no attendance.
                Assert.True(repo.HasPositiveRequest(7036, 8, "VAC", Holiday, Thu, false, false, true, false));
            }
        }

        [Fact]
        public void ResetRequestByIdTakesAnApprovedRequestBackToSubmitted()
        {
            Employee(7038);
            int id = Submit(New(7038, Wed, Thu));
            Approve(id, 7030);
            Attendance(7038, Wed, "VAC", 8, id);
            Attendance(7038, Thu, "VAC", 8, id);
            Attendance(7038, Fri, "VAC", 8);
            using (var repo = Repo(7030, 7038)) repo.ResetRequestById(id);
            var s = Get(id);
            Assert.Equal(new object[] { "SUBMITTED", "req7030" }, new object[] { s.VT_APPROVED, s.VT_USERID });
            Assert.Equal("07-02=8 07-03=8", Days(id));
            // Only Friday's row, which carries no AD_REQID, remains; the reset removed the two
            // rows linked to the request.
            using (var a = new AttendanceRepository(Host.Ctx()))
                Assert.Equal(new[] { Fri }, a.GetAttendance(7038, Monday, Fri).Select(x => x.AD_DOA.Value).ToArray());
        }
    }
}
