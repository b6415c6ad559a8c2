/*
 * Checks which holidays apply to an employee, using seeded holidays of province SC, of province ZZ
 * and of no province. It reads them for Emp (province SC) and NoProv (no province) through the
 * instance, static and context-based HolidayRepository calls, which must agree. One test shows
 * that holidays, once loaded, are kept in the web session per employee and later repositories read
 * that copy. Another adds, changes and deletes a holiday, each step on a fresh context so that
 * reads come from the database.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.SchedSeed;

namespace TelsaVio.Tests
{
    /// <summary>Holidays of the employee's province and of none.</summary>
    public class SchedHolidayTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so this runs before every test; Ensure seeds
        /// only on its first call in a run.
        /// </summary>
        public SchedHolidayTests() { Host.SignIn("sch1", Boss, shownEmpnbr: Emp); Ensure(); }

        /// <summary>
        /// Keeps only holidays named with the seed's "sch " prefix, so other holidays in the
        /// database don't affect the asserts. The names are sorted ordinally, where upper case
        /// comes before lower case, which gives "sch SC", "sch ZZ", "sch all".
        /// </summary>
        static string[] Mine(System.Collections.Generic.IEnumerable<HR_HOLIDAY> hs)
        {
            return hs.Where(h => h.HL_NAME.StartsWith("sch ")).Select(h => h.HL_NAME).OrderBy(n => n, StringComparer.Ordinal).ToArray();
        }

        [Fact]
        public void Holidays()
        {
            using (var db = new HolidayRepository(true))
            {
                // Emp is in province SC, so the ZZ holiday is left out and the one with no
                // province is kept.
                Assert.Equal(new[] { "sch SC", "sch all" }, Mine(db.GetEmployeeHolidays(Emp)));
                Assert.Equal(new[] { "sch SC", "sch all" }, Mine(HolidayRepository.GetEmpHolidays(Emp)));
                // An employee without a province has every holiday.
                Assert.Equal(new[] { "sch SC", "sch ZZ", "sch all" }, Mine(db.GetEmployeeHolidays(NoProv)));
                // Wed is SC's holiday and Fri has no province, so both are Emp's; Thu belongs to
                // ZZ.
                Assert.Equal(new[] { true, false, true }, new[] { Wed, Thu, Fri }.Select(d => db.IsHoliday(d, Emp, null, false)));
                Assert.True(HolidayRepository.IsStatHoliday(Emp, Wed));
                // No holiday is seeded on Mon, so even an employee with no province has none that
                // day.
                Assert.False(HolidayRepository.IsStatHoliday(NoProv, Mon));
                string s = HolidayRepository.AsString(db.GetEmployeeHolidays(Emp));
                // The list holds dates in the current culture's short "d" format, each followed by
                // a comma; both sides use the same culture.
                Assert.Contains(Wed.ToString("d") + ",", s);
                Assert.DoesNotContain(Thu.ToString("d"), s);
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // The page's repository reads the shown employee (Emp) from the session.
                string s = new HolidayRepository(ctx).AsString();
                Assert.Contains(Fri.ToString("d") + ",", s);
                Assert.DoesNotContain(Thu.ToString("d"), s);
                Assert.True(HolidayRepository.IsHoliday(ctx, Emp, Fri));
            }
            // A holiday with no date is left out of both lists.
            Host.Sql("INSERT INTO HR_HOLIDAY (HL_NAME, HL_STATE) VALUES ({0}, {1})", "sch none", "SC");
            // The finally removes the dateless row even if an assertion fails, since Ensure clears
            // "sch%" holidays only once per run.
            try
            {
                using (var db = new HolidayRepository(true))
                    Assert.Contains(Wed.ToString("d") + ",", HolidayRepository.AsString(db.GetEmployeeHolidays(Emp)));
                using (var ctx = INFOHRDBDataContext.CreateContext())
                    Assert.Contains(Fri.ToString("d") + ",", new HolidayRepository(ctx).AsString());
            }
            finally { Host.Sql("DELETE FROM HR_HOLIDAY WHERE HL_NAME = {0}", "sch none"); }
        }

        [Fact]
        public void HolidaysComeFromTheSessionOnceLoaded()
        {
            using (var db = new HolidayRepository(true))
            {
                Assert.True(db.IsHoliday(Wed, Emp));
                // The session key is "Holidays" plus the employee number, e.g. "Holidays9001" for
                // Emp.
                Assert.Contains(((System.Collections.Generic.List<HR_HOLIDAY>)System.Web.HttpContext.Current.Session["Holidays" + Emp]), h => h.HL_NAME == "sch SC");
            }
            // Another repository in the same session takes the session's list.
            System.Web.HttpContext.Current.Session["Holidays" + Emp] = new System.Collections.Generic.List<HR_HOLIDAY> { new HR_HOLIDAY { HL_DATE = Thu } };
            using (var db = new HolidayRepository(true))
            {
                // Wed is a holiday in the database but not in the replaced session list, which
                // holds only Thu.
                Assert.Equal(new[] { false, true }, new[] { db.IsHoliday(Wed, Emp), db.IsHoliday(Thu, Emp) });
            }
        }

        [Fact]
        public void MaintainHolidays()
        {
            var d = new DateTime(2091, 7, 2);
            int id;
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var h = new HR_HOLIDAY { HL_NAME = "sch new", HL_DATE = d, HL_STATE = "SC" };
                // With the last argument true the add is submitted at once, which fills h.HL_ID,
                // read on the next line.
                new HolidayRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true).AddHoliday(h);
                id = h.HL_ID;
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var db = new HolidayRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true);
                Assert.Contains(db.GetHolidays(), h => h.HL_ID == id);
                var h2 = db.GetHoliday(id);
                h2.HL_STATE = "ZZ";
                db.UpdateHoliday(h2);
            }
            // The holiday now belongs to province ZZ, so it no longer counts for Emp, who is in
            // SC.
            Assert.False(HolidayRepository.IsStatHoliday(Emp, d));
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // a detached holiday, as a page posts it back, is written too
                var db = new HolidayRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true);
                db.UpdateHoliday(new HR_HOLIDAY { HL_ID = id, HL_NAME = "sch renamed", HL_DATE = d, HL_STATE = "ZZ" });
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
                Assert.Equal("sch renamed", new HolidayRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true).GetHoliday(id).HL_NAME);
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var db = new HolidayRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true);
                db.DeleteHoliday(id);
                // A deleted key makes GetHoliday throw rather than return null.
                Assert.Throws<PrimaryKeyNotFoundException>(() => db.GetHoliday(id));
            }
        }
    }
}
