/*
 * Tests the checks a new time-off request goes through before it is saved, on the RequestData rows
 * around Monday 2031-06-30, with Tuesday 2031-07-01 as province RQ's one holiday.
 * ValidateRequest's ObjectState is read through Check. Further tests cover the existing-request
 * and vacation-year lookups, the one-day holiday and weekend rule, the late-request warning and
 * the hours total. Where a weekend or holiday question is still unanswered the check returns a
 * state for it; answering the flag lets the same request pass.
 */
using System;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.RequestData;

namespace TelsaVio.Tests
{
    /// <summary>A new request checked before it is saved (employees 7001–7009).</summary>
    public class RequestCheckTests
    {
        public RequestCheckTests() { Host.SignIn("req7001", 7001); }

        /// <summary>
        /// Returns only the state; ValidateRequest may also fill the request's null flags, which
        /// later asserts read.
        /// </summary>
        static int Check(HR_VACTIMEOFF_REQ r) { return RequestRepository.ValidateRequest(r).ObjectState; }

        [Fact]
        public void ValidateRequestPassesANewRequestAndAnswersItsQuestions()
        {
            Employee(7001);
            var r = New(7001, Monday.AddDays(2), Monday.AddDays(3));
            // Wed to Thu meets neither weekend nor holiday, so both null flags become false and
            // the request passes as Unchanged.
            r.VT_EXCLUDE_HOLIDAY = r.VT_EXCLUDE_WEEKEND = null;
            Assert.Equal(ObjectState.Unchanged, Check(r));
            Assert.False(r.VT_EXCLUDE_HOLIDAY.Value);
            Assert.False(r.VT_EXCLUDE_WEEKEND.Value);
        }

        [Fact]
        public void ValidateRequestStopsOnBadDatesNoSupervisorMailZeroHoursOrNoScheduledDay()
        {
            Employee(7002);
            // A null request gives Detached rather than an exception.
            Assert.Equal(ObjectState.Detached, Check(null));
            // A from date after the to date gives Dateerror.
            Assert.Equal(ObjectState.Dateerror, Check(New(7002, Monday.AddDays(3), Monday.AddDays(2))));
            var r = New(7002, Monday, Monday);
            r.VT_SUPEREMAIL = "";
            Assert.Equal(ObjectState.NOSuperEmail, Check(r));
            Assert.Equal(ObjectState.ZeroHrs, Check(New(7002, Monday, Monday, hrs: 0)));
            r = New(7002, Monday, Monday);
            // The summary claims a schedule that the employee lacks, so no working day is found,
            // and the check stops before it fills the weekend flag.
            r.VT_RULESUMMARY = "HasSchedule=True~";
            Assert.Equal(ObjectState.HasNoWorkingDays, Check(r));
            Assert.Null(r.VT_EXCLUDE_WEEKEND);
        }

        [Fact]
        public void ValidateRequestAsksAboutWeekendsAndTheProvincesHolidaysUntilAnswered()
        {
            Employee(7003);
            // 7004 lives in province ZZ, for which no holiday is seeded here.
            Employee(7004, with: e => e.ED_PROV = "ZZ");
            // Friday to the next Monday spans a weekend, so the state stays HasWeekend until that
            // flag is answered.
            var r = New(7003, Monday.AddDays(4), Monday.AddDays(7));
            r.VT_EXCLUDE_HOLIDAY = r.VT_EXCLUDE_WEEKEND = null;
            Assert.Equal(ObjectState.HasWeekend, Check(r));
            r.VT_EXCLUDE_WEEKEND = true;
            Assert.Equal(ObjectState.Unchanged, Check(r));

            // Mon to Wed takes in the RQ holiday; answering false, to keep it, is enough to pass.
            r = New(7003, Monday, Monday.AddDays(2));
            r.VT_EXCLUDE_HOLIDAY = null;
            Assert.Equal(ObjectState.HasHoliday, Check(r));
            r.VT_EXCLUDE_HOLIDAY = false;
            Assert.Equal(ObjectState.Unchanged, Check(r));
            r = New(7004, Monday, Monday.AddDays(2));
            r.VT_EXCLUDE_HOLIDAY = null;
            // The same days for 7004 meet no holiday in his province.
            Assert.Equal(ObjectState.Unchanged, Check(r));
        }

        [Fact]
        public void ValidateRequestFindsTheSameRequestAnOverlapAndAnApprovedOne()
        {
            Employee(7005);
            int id = Submit(New(7005, Monday.AddDays(2), Monday.AddDays(3)));
            // The same days and hours as the stored request give RequestExist; a range reaching
            // one day further gives Overlaps.
            Assert.Equal(ObjectState.RequestExist, Check(New(7005, Monday.AddDays(2), Monday.AddDays(3))));
            Assert.Equal(ObjectState.Overlaps, Check(New(7005, Monday.AddDays(2), Monday.AddDays(4))));
            // The same days at 4 hours count as neither.
            Assert.Equal(ObjectState.Unchanged, Check(New(7005, Monday.AddDays(2), Monday.AddDays(3), hrs: 4)));
            Approve(id, 7000);
            // Once a is approved, a new request on one of its days gives APPROVED.
            Assert.Equal(ObjectState.APPROVED, Check(New(7005, Monday.AddDays(3), Monday.AddDays(3))));
        }

        [Fact]
        public void IsExistingRequestSeesOnlyAnActiveRequestOfTheSameHoursReasonAndDays()
        {
            Employee(7006);
            DateTime d1 = Monday.AddDays(2), d2 = Monday.AddDays(3);
            int id = Submit(New(7006, d1, d2));
            using (var repo = Repo(7006))
            {
                Assert.True(repo.IsExistingRequest(7006, 8, "VAC", d1, d2));
                Assert.False(repo.IsExistingRequest(7006, 4, "VAC", d1, d2));
                Assert.False(repo.IsExistingRequest(7006, 8, "RQSICK", d1, d2));
                // A match needs both the same from date and the same to date; one shared day is
                // not enough.
                Assert.False(repo.IsExistingRequest(7006, 8, "VAC", d1, d1));
                // After a soft delete the request no longer counts as active.
                repo.SoftDelete(id);
                Assert.False(repo.IsExistingRequest(7006, 8, "VAC", d1, d2));
            }
        }

        [Fact]
        public void IsWithinVacationYearHoldsBothDatesToTheEmployeesVacationYear()
        {
            Employee(7007, with: e => { e.ED_EFDATE = new DateTime(2031, 1, 1); e.ED_ETDATE = new DateTime(2031, 12, 31); });
            Employee(7008);
            using (var repo = Repo(7007))
            {
                // Both bounds count as inside; one day beyond either bound does not.
                Assert.True(repo.IsWithinVacationYear(7007, "2031-01-01", "2031-12-31"));
                Assert.False(repo.IsWithinVacationYear(7007, "2030-12-31", "2031-01-02"));
                Assert.False(repo.IsWithinVacationYear(7007, "2031-12-30", "2032-01-01"));
                // 7008 has no vacation-year dates set, so the answer is false.
                Assert.False(repo.IsWithinVacationYear(7008, "2031-07-02", "2031-07-03"));
            }
        }

        [Fact]
        public void IsValidRequestRefusesASingleExcludedHolidayOrWeekendDay()
        {
            Employee(7009);
            DateTime sat = Monday.AddDays(5);
            // The flags after the dates are exclude-holiday then exclude-weekend. A lone holiday
            // that is excluded is refused; kept, it passes.
            Assert.False(RequestRepository.IsValidRequest(7009, Holiday, Holiday, true, false));
            Assert.True(RequestRepository.IsValidRequest(7009, Holiday, Holiday, false, true));
            Assert.False(RequestRepository.IsValidRequest(7009, sat, sat, false, true));
            Assert.True(RequestRepository.IsValidRequest(7009, sat, sat, true, false));
            // Only a one-day request is refused: Sat to Sun passes with weekends excluded, and so
            // does a plain Monday.
            Assert.True(RequestRepository.IsValidRequest(7009, sat, sat.AddDays(1), true, true));
            Assert.True(RequestRepository.IsValidRequest(7009, Monday, Monday, true, true));
        }

        [Fact]
        public void IsLateRequestWarnsInsideTheReasonsWarningPeriod()
        {
            Employee(7009);
            string soon = DateTime.Today.AddDays(3).ToString("yyyy-MM-dd"), later = DateTime.Today.AddDays(30).ToString("yyyy-MM-dd");
            using (var repo = Repo(7009))
            {
                double wp = 0;
                // RQLATE warns 10 days ahead, so a day 3 days off is late and wp comes back as 10,
                // while 30 days off is not late.
                Assert.True(repo.IsLateRequest(soon, "RQLATE", ref wp));
                Assert.Equal(10, wp);
                Assert.False(repo.IsLateRequest(later, "RQLATE", ref wp));
                // A reason with no warning period is never late, and wp is set to 0.
                Assert.False(repo.IsLateRequest(soon, "RQSICK", ref wp));
                Assert.Equal(0, wp);
                Assert.True(repo.IsLateRequest(soon, "RQLATE"));
                Assert.False(repo.IsLateRequest(later, "RQLATE"));
                int id = Submit(New(7009, DateTime.Today.AddDays(3), DateTime.Today.AddDays(3), "RQLATE"));
                // By id, the stored request's date and reason give the same answer as the string
                // form.
                Assert.True(repo.IsLateRequestById(id, ref wp));
                Assert.True(repo.IsLateRequest(id));
            }
        }

        [Fact]
        public void ComputeTotalHoursLeavesOutTheExcludedHolidaysAndWeekends()
        {
            Employee(7009);
            string d1 = "2031-06-30", d2 = "2031-07-06";
            using (var repo = Repo(7009))
            {
                // Jun 30 to Jul 6 is 7 days: 56 hours at 8 a day, 48 without the holiday, 32
                // without the weekend as well.
                Assert.Equal(56, repo.ComputeTotalHours(7009, 8, d1, d2, false, false, false));
                Assert.Equal(48, repo.ComputeTotalHours(7009, 8, d1, d2, true, false, false));
                Assert.Equal(32, repo.ComputeTotalHours(7009, 8, d1, d2, true, true, false));
                // With the last flag set the result is the 20 passed in, not 20 a day.
                Assert.Equal(20, repo.ComputeTotalHours(7009, 20, d1, d2, true, true, true));
                // For a stored request the flags come from the row; New excludes both, so 32
                // again.
                Assert.Equal(32, repo.ComputeTotalHours(Submit(New(7009, Monday, Monday.AddDays(6)))));
            }
        }
    }
}
