/*
 * Runs flex-bank processing on attendance rows and checks the rows it writes. Flex builds a banked
 * row whose expiry is set relative to today, AttData.Add inserts rows, the WDFlexPlusMinus methods
 * are called directly, and Rows reads the employee's attendance back through a new context. The
 * flex tests cover expiry of credits and debits, covering an owed debit from comptime and then
 * vacation, matching consumed hours, and adding a generated record only once. AttEntitlementTests
 * checks vacation, comptime and hourly entitlement balances through EntitlementBalance and
 * HoulyEntRepository over fixed 2087 and 2088 periods. Each class signs in its own user in its
 * constructor.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    /// <summary>Flex bank processing as the scheduled task runs it: expiry is relative to today.</summary>
    public class AttFlexTests
    {
        /// <summary>
        /// Read once, so every expiry and date of attendance in a test is measured from the same
        /// day.
        /// </summary>
        static readonly DateTime T = DateTime.Today;

        /// <summary>
        /// Signs in att5 as employee 8300 before each test.
        /// </summary>
        public AttFlexTests() { Host.SignIn("att5", 8300); }

        /// <summary>
        /// Marks a TM attendance row as banked: expiry date, consumed hours, indicator set,
        /// optional comment and job J8, which later checks find copied into generated rows.
        /// </summary>
        static HR_ATTENDANCE Flex(int emp, string reason, decimal hrs, DateTime doa, DateTime exp, decimal? consumed = null, string comm = null)
        {
            var a = AttData.Att(emp, doa, reason, hrs, "TM");
            a.AD_BANKHRS_EXP = exp; a.AD_CONSUMED = consumed; a.AD_INDICATOR = true; a.AD_COMM = comm; a.AD_JOB = "J8";
            return a;
        }

        /// <summary>
        /// A new context per read, so rows written by WDFlexPlusMinus are seen rather than an
        /// earlier cached copy.
        /// </summary>
        static HR_ATTENDANCE[] Rows(int emp) => new AttendanceRepository(INFOHRDBDataContext.CreateContext()).GetAttendances("AD_EMPNBR = " + emp).ToArray();

        [Fact]
        public void ExpiredCreditsAreWipedOutAndExpiredDebitsOwed()
        {
            // An 8-hour credit with 3 consumed that expired 2 days ago, leaving 5 unused hours.
            int id = AttData.Add(Flex(8300, "FX+", 8, T.AddDays(-40), T.AddDays(-2), 3, "Earned"));
            // A 5-hour debit that expired yesterday, and a 4-hour credit still 20 days from expiry
            // that must stay untouched.
            AttData.Add(Flex(8300, "FX-", 5, T.AddDays(-35), T.AddDays(-1)), Flex(8300, "FX+", 4, T.AddDays(-5), T.AddDays(20)));

            Assert.Equal("", WDFlexPlusMinus.UpdateExpiredNonConsumedAttendance(8300, "FX+", "att5"));
            var rows = Rows(8300);
            // The 5 unused hours of the expired credit (8 − 3) are wiped out as an FX-E row dated
            // at that credit's expiry, with source ESSFA and job J8 copied.
            var wiped = rows.Single(a => a.AD_REASON == "FX-E");
            Assert.Equal((T.AddDays(-2), 5m, 2m, true, "ESSFA", "J8"), (wiped.AD_DOA.Value, wiped.AD_HRS.Value, wiped.AD_CONSUMED.Value, wiped.AD_INDICATOR, wiped.AD_SOURCE, wiped.AD_JOB));
            // The note is appended to the credit's existing comment after a newline, keeping
            // "Earned" in front.
            Assert.StartsWith("Earned\n5.00 Flex Hours wiped out and 3.00 Flex Hours Consumed", rows.Single(a => a.AD_ATT_ID == id).AD_COMM);
            // no comptime, no vacation year: the whole debit is owed
            var owed = rows.Single(a => a.AD_REASON == "FX-X");
            // The owed row is dated at the debit's expiry and holds the debit negated, -5.
            Assert.Equal((T.AddDays(-1), -5m), (owed.AD_DOA.Value, owed.AD_HRS.Value));
            Assert.Equal(5, WDFlexPlusMinus.GetOwedTimeTotal(8300));
            // After processing, the generated reason codes FX-E and FX-V exist as attendance
            // reasons.
            using (var mt = new MasterTRepository(INFOHRDBDataContext.CreateContext()))
                Assert.True(mt.IsAttendanceReason("FX-E") && mt.IsAttendanceReason("FX-V"));

            WDFlexPlusMinus.UpdateExpiredNonConsumedAttendance(8300, "FX-", "att5");                // a second run adds nothing
            // The row count is unchanged, so the expired debit is not charged a second time.
            Assert.Equal(rows.Length, Rows(8300).Length);
            // A reason outside the flex bank gives an empty result and changes nothing.
            Assert.Equal("", WDFlexPlusMinus.UpdateExpiredNonConsumedAttendance(8300, "VAC", "att5"));
        }

        [Fact]
        public void AnOwedDebitIsTakenFromComptimeThenVacationBeforeItIsOwed()
        {
            // Roy has 1.5 vacation hours in a vacation year covering all of the current year.
            AttData.Employee(8301, "Roy", vac: 1.5m, vacFrom: new DateTime(T.Year, 1, 1), vacTo: new DateTime(T.Year, 12, 31));
            // Overtime 60 days ago builds a comptime balance of 2; the 5-hour debit expired
            // yesterday.
            AttData.Add(AttData.Att(8301, T.AddDays(-60), "OT15", 2), Flex(8301, "FX-", 5, T.AddDays(-35), T.AddDays(-1)));
            WDFlexPlusMinus.UpdateExpiredNonConsumedAttendance(8301, "FX-", "att5");
            // Only rows this processing wrote (source ESSFA), keyed by reason; ToDictionary would
            // throw if any reason were written twice.
            var rows = Rows(8301).Where(a => a.AD_SOURCE == "ESSFA").ToDictionary(a => a.AD_REASON, a => a.AD_HRS.Value);
            // The 5 owed hours are taken as 2 from comptime (FX-C -2 with CT 2), then 1.5 from
            // vacation (FX-V -1.5 with VAC 1.5), leaving 5 − 2 − 1.5 = 1.5 owed as FX-X.
            Assert.Equal(-2m, rows["FX-C"]);
            Assert.Equal(2m, rows["CT"]);
            Assert.Equal(-1.5m, rows["FX-V"]);
            Assert.Equal(1.5m, rows["VAC"]);
            Assert.Equal(-1.5m, rows["FX-X"]);
            // The CT row uses up the whole comptime balance, so nothing is left.
            Assert.Equal(0, EntitlementBalance.GetCTOuts("8301"));

            // fully covered by comptime: nothing owed
            AttData.Add(AttData.Att(8302, T.AddDays(-60), "OT15", 9), Flex(8302, "FX-", 5, T.AddDays(-35), T.AddDays(-1)));
            // Here 9 comptime hours cover the 5-hour debit, so no FX-X row appears and 9 − 5 = 4
            // remain.
            WDFlexPlusMinus.UpdateExpiredNonConsumedAttendance(8302, "FX-", "att5");
            Assert.DoesNotContain(Rows(8302), a => a.AD_REASON == "FX-X");
            Assert.Equal(4, EntitlementBalance.GetCTOuts("8302"));
        }

        [Fact]
        public void ConsumedHoursMatchDebitsAgainstTheOldestUnexpiredCredits()
        {
            // Two credits of 3 and 6 hours and a 5-hour debit, all 20 days from expiry.
            int p1 = AttData.Add(Flex(8303, "FX+", 3, T.AddDays(-10), T.AddDays(20)));
            int p2 = AttData.Add(Flex(8303, "FX+", 6, T.AddDays(-9), T.AddDays(20)));
            int m1 = AttData.Add(Flex(8303, "FX-", 5, T.AddDays(-8), T.AddDays(20)));
            // This credit is oldest but already expired, so matching must skip it and leave its
            // consumed hours null.
            int old = AttData.Add(Flex(8303, "FX+", 9, T.AddDays(-50), T.AddDays(-1)));                // expired: not used
            // The debit consumes the oldest usable credits first: all 3 of the first and 2 of the
            // second, so the debit shows 5 consumed.
            Assert.Equal("ok", WDFlexPlusMinus.AdjustConsumedHours(8303, "FX-", T, T, "att5"));
            var c = Rows(8303).ToDictionary(a => a.AD_ATT_ID, a => a.AD_CONSUMED);
            Assert.Equal((3m, 2m, 5m, (decimal?)null), (c[p1].Value, c[p2].Value, c[m1].Value, c[old]));
            // A non-flex reason returns an empty string instead of "ok".
            Assert.Equal("", WDFlexPlusMinus.AdjustConsumedHours(8303, "CT", T, T, "att5"));
        }

        [Fact]
        public void AFlexRecordCopiesTheSourceRowAndIsNotAddedTwice()
        {
            // The source row is a 5-hour debit with 1 hour already consumed; its job J8 should
            // carry into every copy.
            var src = Flex(8304, "FX-", 5, T.AddDays(-35), T.AddDays(-1), 1);
            Assert.True(WDFlexPlusMinus.AddFlexAttendanceRecord(8304, "FX-C", 3, T.AddDays(-1), "att5", src, 10));
            // An identical reason, hours and date is refused with false, and no second row is
            // written.
            Assert.False(WDFlexPlusMinus.AddFlexAttendanceRecord(8304, "FX-C", 3, T.AddDays(-1), "att5", src, 10));
            // Same hours and date but a different reason counts as a new record.
            Assert.True(WDFlexPlusMinus.AddFlexAttendanceRecord(8304, "CT", 3, T.AddDays(-1), "att5", src, 10));
            Assert.True(WDFlexPlusMinus.AddFlexAttendanceRecord(8304, "FX-", 2, T, "att5", src, 10));
            var r = Rows(8304);
            var fxc = r.Single(a => a.AD_REASON == "FX-C");
            // The FX-C row is stored as negative hours, -3, with consumed -4, the indicator set
            // and the source's job.
            Assert.Equal((-3m, -4m, true, "J8"), (fxc.AD_HRS.Value, fxc.AD_CONSUMED.Value, fxc.AD_INDICATOR, fxc.AD_JOB));
            // The comment states the adjustment and the total balance of 10 passed as the last
            // argument.
            Assert.StartsWith("System Flex Expiry used Comptime bank and making an adjustment entry of -3 hours from total balance of: 10", fxc.AD_COMM);
            var ct = r.Single(a => a.AD_REASON == "CT");
            // The comptime row keeps positive hours, has no indicator and is dated as passed in.
            Assert.Equal((3m, false, T.AddDays(-1)), (ct.AD_HRS.Value, ct.AD_INDICATOR, ct.AD_DOA.Value));
            var fxm = r.Single(a => a.AD_REASON == "FX-");
            // An FX- record dated today gets a bank expiry 30 days later.
            Assert.Equal((-2m, T, T.AddDays(30)), (fxm.AD_HRS.Value, fxm.AD_DOA.Value.Date, fxm.AD_BANKHRS_EXP.Value.Date));
        }
    }

    public class AttEntitlementTests
    {
        public AttEntitlementTests() { Host.SignIn("att6", 8400); }    // getHrsOutstanding reads VC

        /// <summary>
        /// Adds an hourly entitlement row for company 001 under table ADRE through its own
        /// repository and context.
        /// </summary>
        static void Ent(int emp, string type, DateTime from, DateTime to, decimal entitle, decimal taken, decimal prev)
        {
            using (var h = new HoulyEntRepository(INFOHRDBDataContext.CreateContext()))
                h.AddHoulyEnt(new HRENTHR { HE_COMPNO = "001", HE_EMPNBR = emp, HE_TYPE_TABL = "ADRE", HE_TYPE = type, HE_FDATE = from, HE_TDATE = to, HE_ENTITLE = entitle, HE_TAKEN = taken, HE_PREV = prev });
        }

        [Fact]
        public void BalancesAreEntitlementLessWhatWasTaken()
        {
            // A fixed 2088 period, so stored rows from other runs or dates do not overlap the
            // figures.
            DateTime f = new DateTime(2088, 1, 1), t = new DateTime(2088, 12, 31);
            AttData.Employee(8400, "Vale", vac: 80, vacFrom: f, vacTo: t);
            // The previous vacation carried into the year: 8 hours.
            Host.Sql("UPDATE HREMP SET ED_PVAC = 8 WHERE ED_EMPNBR = 8400");
            // VAC rows of 16 and 8 fall inside the year, the 8 on the day after falls outside; the
            // overtime and CT rows feed comptime.
            AttData.Add(AttData.Att(8400, f.AddDays(10), "VAC", 16), AttData.Att(8400, t, "VAC", 8), AttData.Att(8400, t.AddDays(1), "VAC", 8),
                AttData.Att(8400, f, "OT15", 10), AttData.Att(8400, f, "OT20", 2), AttData.Att(8400, f, "CT", 4));
            // Entitlement 80 plus previous 8, less 24 taken in the period, gives 64, followed by
            // the period's dates.
            Assert.Equal("64|2088-01-01|2088-12-31", EntitlementBalance.getVacOutstanding("8400"));
            // An employee without a vacation year gives empty fields, "||".
            Assert.Equal("||", EntitlementBalance.getVacOutstanding("8499"));
            // Only the 16 and 8 inside the period count; the day-after row is excluded.
            Assert.Equal(24, EntitlementBalance.GetTakenByReason("8400", "VAC", f, t));
            Assert.Equal(0, EntitlementBalance.GetTakenByReason("8400", "SICK", f, t));
            // Matches overtime 10 + 2 less 4 taken as comptime.
            Assert.Equal(8, EntitlementBalance.GetCTOuts("8400"));

            Ent(8400, "A8F+", new DateTime(2087, 1, 1), new DateTime(2087, 12, 31), 100, 0, 0);
            // The 2088 period: 120 entitled plus 5 previous, less 40 taken, gives 85.
            Ent(8400, "A8F+", f, t, 120, 40, 5);
            Ent(8400, "A8SK", f, t, 10, 2.5m, 0);
            // A minus type and the A8F_Plus spelling both resolve to the A8F+ rows and take the
            // newest period.
            Assert.Equal("85|2088-01-01|2088-12-31", EntitlementBalance.getHrsOutstanding("8400", "A8F-"));        // newest period
            Assert.Equal("85|2088-01-01|2088-12-31", EntitlementBalance.getHrsOutstanding("8400", "A8F_Plus"));
            // With dates inside 2087 the older period is read, giving its full 100.
            Assert.Equal("100|2087-01-01|2087-12-31", EntitlementBalance.getHrsOutstanding("8400", "A8F_Minus", "2087-02-01", "2087-03-01"));
            // A date range that crosses from one period into the next matches neither and gives
            // "||".
            Assert.Equal("||", EntitlementBalance.getHrsOutstanding("8400", "A8F-", "2087-12-01", "2088-01-05"));    // spans two periods
            // With flex handling off the type is used as given: 10 − 2.5 = 7.5.
            Assert.Equal("7.5|2088-01-01|2088-12-31", EntitlementBalance.getHrsOutstanding("8400", "A8SK", flexEnabled: false));
        }

        [Fact]
        public void HourlyEntitlementsAreFoundForListedReasonsAndMaintained()
        {
            // Registers both types as attendance reasons, which the entitlement checks below
            // require.
            MasterTRepository.AddAttReason("A8H+", "Banked", "att6");
            MasterTRepository.AddAttReason("A8HS", "Hourly sick", "att6");
            Ent(8401, "A8H+", new DateTime(2088, 1, 1), new DateTime(2088, 12, 31), 10, 0, 0);
            Ent(8401, "A8HS", new DateTime(2088, 1, 1), new DateTime(2088, 6, 30), 10, 0, 0);
            // Has an entitlement row but no attendance reason, so it is not treated as an hourly
            // entitlement.
            Ent(8401, "A8ZZ", new DateTime(2088, 1, 1), new DateTime(2088, 6, 30), 10, 0, 0);            // not an attendance reason
            using (var h = new HoulyEntRepository(INFOHRDBDataContext.CreateContext()))
            {
                // A minus code with a suffix is still found through the A8H+ row.
                Assert.True(h.IsHourlyEntitlement(8401, "A8H-1"));
                Assert.True(h.IsHourlyEntitlement(8401, "A8HS"));
                Assert.False(h.IsHourlyEntitlement(8401, "A8ZZ"));
                // The entitlement belongs to 8401, so another employee gets false.
                Assert.False(h.IsHourlyEntitlement(8402, "A8HS"));
                Assert.True(h.IsHourlyEntitlementAtSpecificTime(8401, "A8HS", "2088-02-01", "2088-03-01"));
                // The range runs past the row's 30 June end, so it is not covered.
                Assert.False(h.IsHourlyEntitlementAtSpecificTime(8401, "A8HS", "2088-06-01", "2088-07-01"));
                Assert.True(h.IsHourlyEntitlementAtSpecificTime(8499, "A8Q-", "2088-06-01", "2088-07-01"));   // "+" kinds always are

                // Extends the A8HS row to the end of 2088 through the same repository.
                var e = h.GetAllHoulyEnt().Single(x => x.HE_EMPNBR == 8401 && x.HE_TYPE == "A8HS");
                e.HE_TDATE = new DateTime(2088, 12, 31);
                h.UpdateHoulyEnt(e);
            }
            // A fresh context, so the updated row is read from the database.
            using (var h = new HoulyEntRepository(INFOHRDBDataContext.CreateContext()))
            {
                var e = h.GetAllHoulyEnt().Single(x => x.HE_EMPNBR == 8401 && x.HE_TYPE == "A8HS");
                Assert.Equal(new DateTime(2088, 12, 31), h.GetHoulyEnt(e.HE_ID).HE_TDATE);
                // answers are kept in the session: the same question gives the same answer
                Assert.False(h.IsHourlyEntitlementAtSpecificTime(8401, "A8HS", "2088-06-01", "2088-07-01"));
                // A different range is a new question, so the extended end date now applies.
                Assert.True(h.IsHourlyEntitlementAtSpecificTime(8401, "A8HS", "2088-06-01", "2088-07-02"));
                h.DeleteHoulyEnt(e.HE_ID);
                Assert.DoesNotContain(h.GetAllHoulyEnt(), x => x.HE_ID == e.HE_ID);
            }
        }
    }
}
