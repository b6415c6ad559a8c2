/*
 * Exercises the punch-in and punch-out service against the database. AttTs builds timesheet rows
 * for pay period 5 (Pps to Ppe), stores them, and adds pay-period rows. Most calls go through a
 * new PunchInOut on a fresh context, so each reads what the previous step saved. The tests cover
 * adding, closing, moving and deleting punches, missed punch-outs, submitting a period and the
 * pay-period calendar. The constructor signs att2 in as 8100 before each test. Steps inside a test
 * build on the rows earlier steps left, so their order matters.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    /// <summary>
    /// Rows default to company 001 and pay period 5; callers move a row into the following period
    /// by shifting AD_PPSTART and AD_PPEND by 14 days.
    /// </summary>
    static class AttTs
    {
        public static readonly DateTime Pps = new DateTime(2088, 3, 6), Ppe = new DateTime(2088, 3, 19);

        /// <summary>
        /// emp is the row's employee and tp goes to AD_TP; every test passes 8100, the signed-in
        /// number, for tp.
        /// </summary>
        public static HR_TIMESHEET Row(int emp, DateTime d, string reason, decimal? hrs, int tp, DateTime? pin = null, DateTime? pout = null) =>
            new HR_TIMESHEET { AD_COMPNO = "001", AD_EMPNBR = emp, AD_DOA = d, AD_REASON = reason, AD_HRS = hrs, AD_TP = tp, AD_PPNBR = 5,
                AD_PPSTART = Pps, AD_PPEND = Ppe, AD_PUNCHIN = pin, AD_PUNCHOUT = pout };

        /// <summary>
        /// Saves on a context of its own and returns the AD_ATT_ID the save filled in, which later
        /// asserts use to find the row.
        /// </summary>
        public static int Add(HR_TIMESHEET t)
        {
            using (var ctx = INFOHRDBDataContext.CreateContext()) new TimesheetRepository(ctx).AddTimesheet(t);
            return t.AD_ATT_ID;
        }

        /// <summary>
        /// PP_YEAR is taken from start, so a period crossing a year end is filed under its starting
        /// year.
        /// </summary>
        public static void PayPeriod(int nbr, DateTime start, DateTime end)
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var pp = new Repository<HR_PAYPERIOD>(ctx);
                pp.InsertOnSubmit(new HR_PAYPERIOD { PP_COMPNO = "001", PP_YEAR = start.Year, PP_NBR = nbr, PP_START = start, PP_END = end });
                pp.SubmitChanges();
            }
        }
    }

    public class AttPunchTests
    {
        /// <summary>
        /// The day the punches fall on; times are hours added to it.
        /// </summary>
        static readonly DateTime D = new DateTime(2088, 3, 7);

        public AttPunchTests() { Host.SignIn("att2", 8100); }

        // each call as its own request's page, with its own context (an entity the context already
        // holds comes back as held, without the descriptions a listing query puts in its columns)
        static PunchInOut P() => new PunchInOut(INFOHRDBDataContext.CreateContext());

        [Fact]
        public void PunchesAreAddedClosedEditedListedAndDeleted()
        {
            // The project code and reason go in first so the listing queries can return their
            // descriptions, Paving and Regular, in place of the codes.
            Host.Sql("INSERT INTO HR_PROJECT_CODE (COMPNO, PROJECT_CODE, DESCRIPTION, SPLIT) VALUES ({0}, {1}, {2}, {3})", "001", "A8P1", "Paving", false);
            MasterTRepository.AddAttReason("A8RG", "Regular", "att2");
            var done = AttTs.Row(8100, D, "A8RG", 4, 8100, D.AddHours(8), D.AddHours(12));
            done.AD_PROJECT_CODE = "A8P1";
            // Adding a finished punch fills AD_COMM with both times in the current culture's short
            // time format, joined by a newline.
            P().AddPunchInOut(done);
            Assert.Equal("Punched In: " + D.AddHours(8).ToShortTimeString() + "\nPunched out: " + D.AddHours(12).ToShortTimeString(), done.AD_COMM);
            // An open punch: a punch-in at 13:00 with no hours and no punch-out, so it becomes the
            // day's last open punch-in.
            int open = AttTs.Add(AttTs.Row(8100, D, "A8RG", null, 8100, D.AddHours(13)));

            Assert.Equal(open, P().GetPunchLastIn(D, 8100, 8100).AD_ATT_ID);
            // The punch list counts both the open row and the closed row; the punch-out list holds
            // only the closed one.
            Assert.Equal(2, P().GetEmployeePunches(8100).Count);
            Assert.Equal("Paving", P().GetEmployeePunchOuts(8100).Single().AD_PROJECT_CODE);
            Assert.Equal("Regular", P().GetPunchOuts(D, 8100, 8100).Single().AD_REASON);

            // Closing 13:00 to 16:30 must give 3.5 in both AD_HRS and AD_HRS_REQ and take the row
            // off the open punch-ins.
            P().UpdatePunchOut(new HR_TIMESHEET { AD_ATT_ID = open, AD_PUNCHIN = D.AddHours(13), AD_PUNCHOUT = D.AddHours(16.5), AD_LUSER = "att2" });
            Assert.Null(P().GetPunchLastIn(D, 8100, 8100));
            var closed = P().GetPunchOuts(D, 8100, 8100).Single(t => t.AD_ATT_ID == open);
            Assert.Equal((3.5m, 3.5m), (closed.AD_HRS, closed.AD_HRS_REQ));

            // Moving a punch to the next day re-dates the times passed in, so 07:00 to 09:15 lands
            // on D+1 and gives 2.25 hours.
            P().UpdatePunchData(new HR_TIMESHEET { AD_ATT_ID = open, AD_DOA = D.AddDays(1), AD_REASON = "A8RG", AD_PUNCHIN = D.AddHours(7), AD_PUNCHOUT = D.AddHours(9.25), AD_LUSER = "att2" });
            var moved = P().GetPunchOuts(D.AddDays(1), 8100, 8100).Single();
            Assert.Equal((D.AddDays(1).AddHours(7), 2.25m), (moved.AD_PUNCHIN.Value, moved.AD_HRS.Value));
            // a punch-out after midnight ends on the next day; a punch-out alone keeps the stored punch-in
            P().UpdatePunchOut(new HR_TIMESHEET { AD_ATT_ID = open, AD_PUNCHIN = D.AddDays(1).AddHours(22), AD_PUNCHOUT = D.AddHours(2), AD_LUSER = "att2" });
            // The 4 hours run from the 22:00 punch-in passed with the call to 02:00 the next
            // morning.
            Assert.Equal(4m, P().GetPunchOuts(D.AddDays(1), 8100, 8100).Single().AD_HRS);
            P().UpdatePunchData(new HR_TIMESHEET { AD_ATT_ID = open, AD_DOA = D.AddDays(1), AD_REASON = "A8RG", AD_PUNCHOUT = D.AddHours(3), AD_LUSER = "att2" });
            moved = P().GetPunchOuts(D.AddDays(1), 8100, 8100).Single();
            // The stored punch-in is still 07:00 on D+1, so 03:00 moves to D+2 and the hours come
            // to 20, 07:00 to 03:00.
            Assert.Equal((D.AddDays(2).AddHours(3), 20m), (moved.AD_PUNCHOUT.Value, moved.AD_HRS.Value));

            // The entity being deleted was read on another context; afterwards no punch is left on
            // D+1.
            P().DeletePunchOut(moved);
            Assert.Empty(P().GetPunchOuts(D.AddDays(1), 8100, 8100));
        }

        [Fact]
        public void MissedPunchOutsAreThoseWithAPunchInAndNoPunchOut()
        {
            AttData.Employee(8101, "Martin");
            // Employee 8101 gets an open punch in this period, a closed one, and an open one 20
            // days on whose row sits in the next period.
            AttTs.Add(AttTs.Row(8101, D, "A8RG", null, 8100, D.AddHours(8)));
            AttTs.Add(AttTs.Row(8101, D.AddDays(1), "A8RG", 8, 8100, D.AddDays(1).AddHours(8), D.AddDays(1).AddHours(16)));
            var late = AttTs.Row(8101, D.AddDays(20), "A8RG", null, 8100, D.AddDays(20).AddHours(8));
            late.AD_PPSTART = AttTs.Pps.AddDays(14); late.AD_PPEND = AttTs.Ppe.AddDays(14);
            AttTs.Add(late);
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var p = new PunchInOut(ctx);
                var all = p.GetMissedPunchOuts(AttTs.Pps, AttTs.Ppe, 8100, 8101, "");
                // Both open punches come back here, the one filed in the next period included.
                Assert.Equal(2, all.Count);
                Assert.All(all, t => Assert.Equal("Martin, Ann", t.AD_FNAME));
                // The this-period list and the count see only the open punch inside Pps to Ppe.
                Assert.Single(p.GetThisPeriodsMissedPunchOuts(AttTs.Pps, AttTs.Ppe, 8100, 8101, ""));
                Assert.Equal(1, p.GetMissedPunchOutsCount(AttTs.Pps, AttTs.Ppe, 8100, 8101, ""));
                // The last argument is extra filter text for the query; one naming another
                // employee leaves nothing to count.
                Assert.Equal(0, p.GetMissedPunchOutsCount(AttTs.Pps, AttTs.Ppe, 8100, 8101, "AD_EMPNBR = 8199"));
                // With 0 in place of 8101 and 8101 named in the filter text, both open punches are
                // still found.
                Assert.Equal(2, p.GetMissedPunchOuts(AttTs.Pps, AttTs.Ppe, 8100, 0, "AD_EMPNBR IN (8101)").Count);
            }
        }

        [Fact]
        public void SubmittingMarksThePeriodsRowsUploadedAndTheTimesheetUnapproved()
        {
            // Row a lies in period 5 and is already approved. Row b lies 14 days later in the next
            // period, so neither submit may touch it.
            var a = AttTs.Row(8102, D, "A8RG", 8, 8100); a.AD_APPROVED = "APPROVED";
            var b = AttTs.Row(8102, D.AddDays(14), "A8RG", 8, 8100); b.AD_PPSTART = AttTs.Pps.AddDays(14); b.AD_PPEND = AttTs.Ppe.AddDays(14);
            int ia = AttTs.Add(a), ib = AttTs.Add(b);
            using (var ctx = INFOHRDBDataContext.CreateContext())
                new PunchInOut(ctx).SubmitPunchOuts(8102, 5, AttTs.Pps, AttTs.Ppe, "att2");
            var r = new Repository<HR_TIMESHEET>(INFOHRDBDataContext.CreateContext());
            Assert.Equal(("Y", "APPROVED", "att2"), (r.GetById(ia).AD_UPLOAD, r.GetById(ia).AD_APPROVED, r.GetById(ia).AD_LUSER));
            Assert.Null(r.GetById(ib).AD_UPLOAD);

            // The static SubmitTimesheet also sets upload and user, and it clears AD_APPROVED.
            Assert.True(PunchInOut.SubmitTimesheet(8102, 5, AttTs.Pps, AttTs.Ppe, "att3"));
            // A new repository is needed, because the earlier one would hand back the rows it
            // already holds instead of reading them again.
            r = new Repository<HR_TIMESHEET>(INFOHRDBDataContext.CreateContext());
            Assert.Equal(("Y", null, "att3"), (r.GetById(ia).AD_UPLOAD, r.GetById(ia).AD_APPROVED, r.GetById(ia).AD_LUSER));
            Assert.Null(r.GetById(ib).AD_UPLOAD);
        }

        [Fact]
        public void PayPeriodCalendarGivesTheDaysAndTheNumberOfThePeriodOfADate()
        {
            DateTime s = new DateTime(2088, 5, 1), e = new DateTime(2088, 5, 14);
            // Period 9 runs from 2088-05-01 to 2088-05-14, fourteen days.
            AttTs.PayPeriod(9, s, e);
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var p = new PunchInOut(ctx);
                // Any date inside the period gives all its days as "MMM dd, yyyy" strings: 14
                // here, from May 01 to May 14.
                var days = p.GetPPDates(s.AddDays(3));
                Assert.Equal(14, days.Count);
                Assert.Equal("May 01, 2088", days[0]);
                // The query overload reads the periods from the given SQL and must return the same
                // list.
                Assert.Equal(days, p.GetPPDatesByQuery("SELECT * FROM HR_PAYPERIOD WHERE PP_YEAR = 2088", s.AddDays(3)));
                // The 14 days less two weekends' four days leave 10.
                Assert.Equal(10, p.GetPPDates(s, e, 0, false).Count);              // weekends left out
                // The info holds the start and end in short date format, then the period number as
                // text.
                Assert.Equal(new[] { s.ToString("d"), e.ToString("d"), "9" }, p.GetPayPeriodInfo(e));
                var info = p.GetPayPeriodInfo("SELECT * FROM HR_PAYPERIOD WHERE PP_YEAR = 2088", e);
                // The query overload's array may hold more than three items, so only the first
                // three are compared.
                Assert.Equal(new[] { s.ToString("d"), e.ToString("d"), "9" }, info.Take(3));

                // Util must answer exactly as PunchInOut does on the same context.
                var u = new Util(ctx);
                Assert.Equal(days, u.GetPPDates(s.AddDays(3)));
                Assert.Equal("May 14, 2088", days[13]);
                Assert.Equal(new[] { s.ToString("d"), e.ToString("d"), "9" }, u.GetPayPeriodInfo(s));
            }
        }
    }
}
