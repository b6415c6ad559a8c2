/*
 * Covers the write side of RequestRepository for employees 7010–7029. It tests adding a request
 * and its numbering, and the defaults that AddRequestByCopy and MakeTimeRequest put on the stored
 * row. It also tests editing, resubmitting, cancelling through a negative request, and three ways
 * of deleting. Each test reads the stored row back with Get and the request's work-table days with
 * Days, whose strings read month-day=hours, so every change is checked on both the row and the
 * days it logs.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.RequestData;

namespace TelsaVio.Tests
{
    /// <summary>A request submitted, edited and resubmitted, cancelled and deleted (employees 7010–7029).</summary>
    public class RequestSubmitTests
    {
        static readonly DateTime Wed = Monday.AddDays(2), Thu = Monday.AddDays(3), Fri = Monday.AddDays(4), Sun = Monday.AddDays(6);

        public RequestSubmitTests() { Host.SignIn("req7010", 7010); }

        [Fact]
        public void AddRequestNumbersTheRequestAndLogsItsDaysInTheWorkTable()
        {
            Employee(7010);
            // A Monday-to-Sunday request logs 4 days at 8 hours; Tuesday, a holiday, and the
            // weekend log no day.
            int id = Submit(New(7010, Monday, Sun));
            Assert.Equal(id, Get(id).VT_REQID);
            Assert.Equal("06-30=8 07-02=8 07-03=8 07-04=8", Days(id));

            var all = New(7010, Sun.AddDays(1), Sun.AddDays(2), hrs: 4);
            all.VT_EXCLUDE_HOLIDAY = all.VT_EXCLUDE_WEEKEND = false;
            // Request numbers follow on, so this one is id + 1. With both exclusions off, the next
            // Monday and Tuesday each log the 4 hours given.
            Assert.Equal(id + 1, Submit(all));
            Assert.Equal("07-07=4 07-08=4", Days(id + 1));
        }

        [Fact]
        public void GetNextRequestIdGoesPastTheNumbersOfTheWorkTable()
        {
            Employee(7011);
            int id = Submit(New(7011, Wed, Wed));
            using (var w = new WRKRequestRepository(Host.Ctx(), Serial, "7011", "7011", "req7011", true))
                w.AddWrkRequest(new HR_VACTIMEOFF_REQ_WRK { VT_REQID = id + 5, VT_EMPNBR = 7011, VT_DOR = Thu, VT_HRS = 8, VT_REASON = "VAC" });
            // A work-table row numbered id + 5 pushes the next request to id + 6, one past that
            // table's highest number.
            Assert.Equal(id + 6, Submit(New(7011, Fri, Fri)));
        }

        [Fact]
        public void AddRequestByCopySubmitsWithThePageDefaults()
        {
            Employee(7012);
            var r = New(7012, Wed, Thu, "RQSICK");
            r.VT_APPROVED = "APPROVED";
            r.VT_SHIFT = "N";
            r.VT_REASON_TABL = "X";
            r.VT_LUSER = "someone";
            int id;
            using (var repo = Repo(7012)) id = repo.AddRequestByCopy(r);
            var s = Get(id);
            // The stored row ignores the copy's status, shift, reason table and last user. It is
            // SUBMITTED, with shift FD, table ADRE, tracking MVC, last user req7012, today's date,
            // and a logged work table. VT_VACTIME is 2 for this RQSICK request and 1 for the
            // default request below.
            Assert.Equal(new object[] { "2", "SUBMITTED", "ADRE", "FD", "MVC", "", "req7012", DateTime.Today, true, false, null },
                new object[] { s.VT_VACTIME, s.VT_APPROVED, s.VT_REASON_TABL, s.VT_SHIFT, s.VT_REQTRACKING, s.VT_CHRGCODE, s.VT_LUSER, s.VT_REQDATE, s.VT_ISWRKLOGGED, s.VT_ISCANCELED, s.VT_BANKHRS_EXP });
            Assert.Equal("07-02=8 07-03=8", Days(id));
            using (var repo = Repo(7012)) id = repo.AddRequestByCopy(New(7012, Fri, Fri));
            Assert.Equal("1", Get(id).VT_VACTIME);
        }

        [Fact]
        public void AddRequestByCopyGivesBankedFlexHoursAnExpiryOnlyOnSerial2411W()
        {
            Employee(7013);
            int id;
            using (var repo = new RequestRepository(Host.Ctx(), "S/N - 2411W", "7013", "7013", Mail(7013), "req7013"))
                id = repo.AddRequestByCopy(New(7013, Wed, Wed, "FX+"));
            // Under serial S/N - 2411W, an FX+ request gets VT_BANKHRS_EXP 30 days after its
            // start; with Repo's serial it gets none.
            Assert.Equal(Wed.AddDays(30), Get(id).VT_BANKHRS_EXP);
            using (var repo = Repo(7013)) id = repo.AddRequestByCopy(New(7013, Thu, Thu, "FX+"));
            Assert.Null(Get(id).VT_BANKHRS_EXP);
        }

        [Fact]
        public void MakeTimeRequestSubmitsForTheEmployeeAsItsLastUser()
        {
            Employee(7014);
            var r = New(7014, Wed, Thu, "RQSICK");
            r.VT_COMPNO = "009";
            r.VT_LUSER = "req7000";
            // MakeTimeRequest returns an empty string on success and sets VT_REQID on the object
            // passed in. The stored row takes company 001 over the given 009 and keeps req7000 as
            // last user.
            using (var repo = Repo(7000, 7014)) Assert.Equal("", repo.MakeTimeRequest(r, Serial));
            var s = Get(r.VT_REQID.Value);
            Assert.Equal(new object[] { 7014, "001", "req7000", "SUBMITTED" }, new object[] { s.VT_EMPNBR, s.VT_COMPNO, s.VT_LUSER, s.VT_APPROVED });
            Assert.Equal("07-02=8 07-03=8", Days(s.RefeNo));
        }

        [Fact]
        public void UpdateRequestSavesTheEditTotalsItAndRebuildsItsDays()
        {
            Employee(7015);
            int id = Submit(New(7015, Wed, Thu));
            using (var repo = Repo(7015))
            {
                var r = repo.GetRequestById(id);
                r.VT_TO = Sun.AddDays(1);
                r.VT_HRS = 6;
                Assert.Equal(id, repo.UpdateRequest(r, true));
            }
            var s = Get(id);
            // Wednesday to next Monday at 6 hours leaves out Saturday and Sunday, giving 4 days
            // and 24 hours, and the days are logged again at the new rate.
            Assert.Equal(new object[] { 4, 24m, "MVC" }, new object[] { s.VT_DAYSTOTAL, s.VT_TOTHRS, s.VT_REQTRACKING });
            Assert.Equal("07-02=6 07-03=6 07-04=6 07-07=6", Days(id));
        }

        [Fact]
        public void UpdateRequestByCopySavesTheCallersChanges()
        {
            Employee(7016);
            int id = Submit(New(7016, Wed, Thu));
            var copy = New(7016, Wed, Fri, hrs: 7);
            copy.VT_REQID = id;
            using (var repo = Repo(7016)) Assert.Equal(id, repo.UpdateRequestByCopy(copy));
            Assert.Equal(Fri, Get(id).VT_TO);
            Assert.Equal("07-02=7 07-03=7 07-04=7", Days(id));
            // A copy of a request that is not stored is not reported as saved.
            copy.VT_REQID = -1;
            using (var repo = Repo(7016)) Assert.ThrowsAny<Exception>(() => repo.UpdateRequestByCopy(copy));
        }

        [Fact]
        public void ResubmitTimeRequestSavesTheChangeAsResubmitted()
        {
            Employee(7017);
            int id = Submit(New(7017, Wed, Thu, "RQSICK"));
            Approve(id, 7000, "REJECTED");
            var r = Get(id);
            r.VT_HRS = 4;
            // After a rejection, the edited row is saved as RESUBMITTED and its days are rebuilt
            // at 4 hours; success returns an empty string.
            using (var repo = Repo(7017)) Assert.Equal("", repo.ResubmitTimeRequest(r, Serial));
            Assert.Equal("RESUBMITTED", Get(id).VT_APPROVED);
            Assert.Equal("07-02=4 07-03=4", Days(id));
        }

        [Fact]
        public void CancelRequestAddsANegativeRequestLinkedToTheOriginal()
        {
            Employee(7018);
            int id = Submit(New(7018, Wed, Thu));
            Approve(id, 7000);
            int cid;
            using (var repo = Repo(7018)) cid = repo.CancelRequest(id, "plans changed");
            var c = Get(cid);
            // The cancellation is a new SUBMITTED request that points back through VT_PARREQID. It
            // carries -8 hours a day, -16 over the two days, with the employee's comment and an
            // empty supervisor comment.
            Assert.Equal(new object[] { id, -8m, -16m, "SUBMITTED", "plans changed", "" },
                new object[] { c.VT_PARREQID, c.VT_HRS, c.VT_TOTHRS, c.VT_APPROVED, c.VT_EMPCOMM, c.VT_SUPERCOMM });
            Assert.True(Get(id).VT_ISCANCELED);
            Assert.Equal("07-02=-8 07-03=-8", Days(cid));
            // Until the cancellation is approved, the cancelled request's days stay, each marked
            // with an A suffix, beside the cancellation's negative ones; approval clears both.
            Assert.Equal("07-02=8A 07-03=8A", Days(id));
            Approve(cid, 7000);
            Assert.Equal("", Days(id) + Days(cid));
            // Cancelling the last days is at the request's end; days in its middle are not.
            Assert.True(RequestRepository.IsCancellationDatesIntheBeginingOrEnd(Wed, Fri, Thu, Fri));
            Assert.False(RequestRepository.IsCancellationDatesIntheBeginingOrEnd(Wed, Fri, Thu, Thu));
        }

        [Fact]
        public void ApprovingACancellationClearsTheEmployeesDaysAndNotTheApproversOwn()
        {
            Employee(7019);
            Employee(7020);
            int own = Submit(New(7020, Wed, Thu));
            int id = Submit(New(7019, Wed, Thu, super: 7020));
            Approve(id, 7020, shown: 7020);
            int cid;
            using (var repo = Repo(7019)) cid = repo.CancelRequest(id);
            Approve(cid, 7020, shown: 7020);
            // Approving 7019's cancellation as 7020 clears only 7019's days; 7020's own request on
            // the same dates keeps its days.
            Assert.Equal("", Days(id));
            Assert.Equal("07-02=8 07-03=8", Days(own));
        }

        [Fact]
        public void SoftDeleteFlagsTheRequestForTheUserAndClearsItsDays()
        {
            Employee(7021);
            int id = Submit(New(7021, Wed, Thu));
            using (var repo = Repo(7021)) Assert.Equal(1, repo.SoftDelete(id));
            var s = Get(id);
            // The delete flag records the repository's user, req7021, and today's date.
            Assert.Equal(new object[] { true, "req7021", DateTime.Today }, new object[] { s.VT_DELFLAG, s.VT_DELUSER, s.VT_DELDATE });
            Assert.Equal("", Days(id));
        }

        [Fact]
        public void DeleteTimeRequestFlagsTheRequestForItsLastUserAndClearsItsDays()
        {
            Employee(7022);
            var r = New(7022, Wed, Thu, "RQSICK");
            r.VT_LUSER = "req7000";
            int id = Submit(r);
            using (var repo = Repo(7022)) Assert.Equal("", repo.DeleteTimeRequest(id, Serial));
            var s = Get(id);
            // Here the deleting user is the request's last user, req7000, and success returns an
            // empty string.
            Assert.Equal(new object[] { true, "req7000" }, new object[] { s.VT_DELFLAG, s.VT_DELUSER });
            Assert.Equal("", Days(id));
        }

        [Fact]
        public void DeleteRequestRemovesTheRow()
        {
            Employee(7023);
            int id = Submit(New(7023, Wed, Thu));
            using (var repo = Repo(7023)) Assert.Equal(1, repo.DeleteRequest(id));
            Assert.Null(Get(id));
            // Its days go with it, so the same days can be requested again.
            Assert.Equal("", Days(id));
            // ValidateRequest is static. The test expects ObjectState.Unchanged for a request
            // whose days clash with nothing stored.
            Assert.Equal(ObjectState.Unchanged, RequestRepository.ValidateRequest(New(7023, Wed, Thu)).ObjectState);
        }
    }
}
