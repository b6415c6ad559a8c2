/*
 * Checks dashboard widget values against the rows DashSeed provides. The constructor ensures the
 * seed and signs in the seeded user, then each test builds a DashboardItems over a fresh data
 * context and asks for items by code. Tests cover the formula behind every code, four stored
 * procedures called directly on the context, company overrides (procedure and query formulas, plus
 * a rejected statement), the non-manager case, and the widget lists chosen by dashboard rules.
 * Values are compared as text: strings as returned, other results formatted by DashSeed's Text.
 */
using System;
using System.Collections;
using System.Linq;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.DashSeed;

namespace TelsaVio.Tests
{
    /// <summary>Widget values: DashboardItems runs each item's formula (or the company's override) as a page would.</summary>
    public class DashWidgetTests
    {
        /// <summary>
        /// xUnit builds a new instance for each fact, so every test starts with the seed present
        /// and a fresh signed-in session.
        /// </summary>
        public DashWidgetTests()
        {
            DashSeed.Ensure();
            Host.SignIn(User, Boss, Serial, Ann);
        }

        /// <summary>
        /// Defaults to the seeded company and to Ann as a manager; the override test passes its own
        /// serial, and the non-manager test passes mgr false.
        /// </summary>
        static DashboardItems Items(INFOHRDBDataContext ctx, string serial = Serial, bool mgr = true)
        {
            return new DashboardItems(ctx, Ann, User, serial, Boss, DeptSec, mgr, false);
        }

        [Fact]
        public void EveryCodeGivesItsValue()
        {
            // Expects one termination unless yesterday fell in the previous year (on 1 January),
            // when the current-year count is 0.
            int terms = Today.AddDays(-1).Year == Today.Year ? 1 : 0;
            // Pipe-joined fields of the vacation 10 to 12 days ahead: name, from date, to date and
            // 24.00 hours; EMP_VAC_COLS prefixes it with employee number 10001.
            string upcoming = "|Dash, Ann|" + Today.AddDays(10).ToString("yyyy-MM-dd") + "|" + Today.AddDays(12).ToString("yyyy-MM-dd") + "|24.00";
            // Each entry is "CODE=value", list values being pipe-joined fields; the turnover ratio
            // is terms over 3 active employees, e.g. 1 / 3 gives "0.33".
            var expected = new[] {
                "EMP_COMPTIME_OS=6.00", "EMP_HRLY_OS=28.00", "EMP_SICK_OS=32.00", "EMP_VAC_CALC=64.00", "EMP_VAC_OS=72.00",
                "EMP_SICK_COLS=10001|Dash, Ann|" + Today.AddDays(2).ToString("yyyy-MM-dd") + "|" + Today.AddDays(2).ToString("yyyy-MM-dd") + "|4.00",
                "EMP_VAC_COLS=10001" + upcoming, "EMP_TIME_REQ=1|2|0", "EMP_VAC_REQ=1|2|1", "EMP_TOT_ERN_COMP_TKN=10.00|4.00",
                "SUP_ACT_EMP_COUNT=3", "SUP_CURR_NEWHIRES=1", "SUP_CURR_TERMS=" + terms, "SUP_TURNOVR_RATIO=" + (terms / 3m).ToString("0.00"),
                "SUP_HRLY_OS=28.00", "SUP_HRLY_OS_DOL=560.00", "SUP_SICK_OS=32.00", "SUP_SICK_OS_DOL=640.00",
                "SUP_VAC_OS=112.00", "SUP_VAC_OS_DOL=2440.00", "SUP_TIME_REQ=1|2|0", "SUP_VAC_REQ=1|2|1" };
            // One DashboardItems answers every code in turn, so any state it keeps between calls
            // must not change later answers.
            using (var ctx = INFOHRDBDataContext.CreateContext())
            using (var d = Items(ctx))
                foreach (var e in expected)
                {
                    // The whole entry is compared rather than only the value, so a failure message
                    // names the code that went wrong.
                    string code = e.Substring(0, e.IndexOf('='));
                    object v = d.GetWidget(code);
                    Assert.Equal(e, code + "=" + (v is string ? v : Text(v)));
                }
            // No active employee in the department: the ratio keeps its two decimals.
            using (var ctx = INFOHRDBDataContext.CreateContext())
            using (var d = new DashboardItems(ctx, Ann, User, Serial, Boss, "ED_EMPNBR = -1", true, false))
                Assert.Equal("0.00", d.GetWidget("SUP_TURNOVR_RATIO"));
        }

        /// <summary>
        /// The ref argument r is overwritten by each call, so every assertion checks the value that
        /// call left in it.
        /// </summary>
        [Fact]
        public void TheFourMappedProceduresReturnTheirRows()
        {
            string r = null;
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // Entitled 88 less taken 16 gives the 72 outstanding, which r repeats.
                var o = ctx.spHR_getVACOuts(Serial, User, "10001", null, false, ref r).Single();
                Assert.Equal("10001 88.00 16.00 72.00 72.00", $"{o.EMPNBR} {o.ENTITLED} {o.TAKEN} {o.OUTSTANDING} {r}");
                // Outstanding 72 less pending 8 gives 64 available.
                var c = ctx.spHR_getVACOutsCalc(Serial, User, "10001", null, false, ref r).Single();
                Assert.Equal("10001 72.00 8.00 64.00 64.00", $"{c.EMPNBR} {c.OUTSTANDING} {c.PENDING} {c.AVAILABLE} {r}");
                var t = ctx.spHR_getVactimeOut(Serial, User, "10001", null, false, ref r).Single();
                Assert.Equal($"10001 Dash, Ann {Today.AddDays(10):yyyy-MM-dd} {Today.AddDays(12):yyyy-MM-dd} 24.00 TABLE",
                    $"{t.EMPNBR} {t.EMPNAME} {t.FDATE:yyyy-MM-dd} {t.TDATE:yyyy-MM-dd} {t.HOURS} {r}");
                // The department filter lists four employee numbers; three count as active, none
                // as terminated, so the ratio is 0.00.
                var n = ctx.spHR_getTurnOverRatioSup(Serial, User, "10001", "ED_EMPNBR IN (10001, 10002, 10004, 10005)", false, ref r).Single();
                Assert.Equal("3 0 0.00 0.00", $"{n.ActiveCount} {n.TermCount} {n.TurnOverRatio} {r}");
            }
        }

        /// <summary>
        /// Overrides are keyed by serial, and DB_ISSP decides whether DB_FORMULA is run as a stored
        /// procedure or as a query.
        /// </summary>
        [Fact]
        public void TheCompanysOverrideWinsAndSelectsRunAsQueries()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                // Only company dash0000001 gets overrides, so the seeded company keeps its base
                // formulas, which is checked at the end.
                var over = new DashItemsOverrideRepository(ctx, "dash0000001");
                over.AddDashItemOverride(new HR_DASHITEM_OVERRIDE { DB_ITEMCODE = "EMP_VAC_OS", DB_SERIAL = "dash0000001",
                    DB_FORMULA = "SELECT COUNT(*) FROM HREMP WHERE ED_EMPNBR BETWEEN 10001 AND 10005", DB_ISSP = false });
                over.AddDashItemOverride(new HR_DASHITEM_OVERRIDE { DB_ITEMCODE = "EMP_SICK_OS", DB_SERIAL = "dash0000001",
                    DB_FORMULA = "spHR_getVACOuts", DB_ISSP = true });
                over.AddDashItemOverride(new HR_DASHITEM_OVERRIDE { DB_ITEMCODE = "EMP_HRLY_OS", DB_SERIAL = "dash0000001",
                    DB_FORMULA = "select 1; drop table HREMP", DB_ISSP = false });
                // A base item with no override, to show plain select formulas run as queries.
                new DashItemRepository(ctx).AddDashItem(new HR_DASHBOARD_ITEM { DB_ITEMCODE = "dash_sel", DB_FORMULA = "SELECT 'x' + 'y'", DB_ISSP = false });
                try
                {
                    // DashboardItems.Dispose disposes the context it was given, so each gets its own.
                    using (var d = Items(INFOHRDBDataContext.CreateContext(), "dash0000001"))
                    {
                        // The COUNT(*) query over employees 10001 to 10005 returns the number 5,
                        // not text.
                        Assert.Equal(5, d.GetResult("EMP_VAC_OS"));
                        // EMP_SICK_OS now runs the vacation procedure, so it gives vacation
                        // outstanding 72.00 instead of sick 32.00.
                        Assert.Equal("72.00", d.GetResult("EMP_SICK_OS"));
                        // A formula with a second, non-select statement is refused with an
                        // Exception carrying this exact message.
                        Assert.Equal("When using SQL queries, you can only use select statement(s)",
                            Assert.Throws<Exception>(() => d.GetResult("EMP_HRLY_OS")).Message);
                        Assert.Equal("xy", d.GetResult("dash_sel"));
                    }
                    // The seeded serial has no overrides, so the base formulas give vacation 72.00
                    // and sick 32.00.
                    using (var d = Items(INFOHRDBDataContext.CreateContext()))
                        Assert.Equal("72.00 32.00", d.GetResult("EMP_VAC_OS") + " " + d.GetResult("EMP_SICK_OS"));
                }
                finally
                {
                    // Runs even when an assertion fails, so later tests never see these overrides
                    // or the extra item.
                    ctx.ExecuteCommand("DELETE FROM HR_DASHITEM_OVERRIDE WHERE DB_SERIAL = {0}", "dash0000001");
                    ctx.ExecuteCommand("DELETE FROM HR_DASHBOARD_ITEM WHERE DB_ITEMCODE = {0}", "dash_sel");
                }
            }
        }

        /// <summary>
        /// Without manager rights every supervisor figure is zero (0 and 0.00), while the user's
        /// own vacation stays 72.00.
        /// </summary>
        [Fact]
        public void AnEmployeeWhoIsNoManagerSeesNobodysFigures()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            using (var d = Items(ctx, mgr: false))
                Assert.Equal("0 0.00 72.00", d.GetWidget("SUP_ACT_EMP_COUNT") + " " + d.GetWidget("SUP_VAC_OS") + " " + d.GetWidget("EMP_VAC_OS"));
        }

        [Fact]
        public void WidgetListsFollowTheRulesAndTheItems()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var rules = new DashBoardRulesRepository(ctx, Serial, Ann.ToString(), Boss.ToString(), User, true, DeptSec, true);
                // The user's existing rules are cleared first, so exactly these three rules decide
                // what is visible.
                ctx.ExecuteCommand("DELETE FROM HR_DASHBOARD_RULE WHERE DB_USERID = {0}", User);
                // Only this rule sets DB_TOP_DASH, so EMP_VAC_OS alone is a top-dash widget.
                rules.AddDashboardRules(new HR_DASHBOARD_RULE { DB_USERID = User, DB_CATEGORY = "EMPLOYEE", DB_ITEM_CODE = "EMP_VAC_OS", DB_ITEM_PRIORITY = 1, DB_TOP_DASH = true });
                rules.AddDashboardRules(new HR_DASHBOARD_RULE { DB_USERID = User, DB_CATEGORY = "EMPLOYEE", DB_ITEM_CODE = "EMP_SICK_OS", DB_ITEM_PRIORITY = 2 });
                rules.AddDashboardRules(new HR_DASHBOARD_RULE { DB_USERID = User, DB_CATEGORY = "SUPERVISOR", DB_ITEM_CODE = "SUP_ACT_EMP_COUNT", DB_ITEM_PRIORITY = 3 });
            }
            // Hashtable order is unspecified, so entries are sorted by key; non-string values show
            // as "T" because only their presence is checked.
            Func<Func<DashboardItems, Hashtable>, string> list = f =>
            {
                // The other constructor a page uses: the session's values, no context.
                using (var d = new DashboardItems(Ann, User, Serial, Boss, DeptSec, true, false))
                    return string.Join(",", f(d).Cast<DictionaryEntry>().OrderBy(e => e.Key).Select(e => e.Key + "=" + (e.Value is string ? e.Value : "T")));
            };
            // Visible widgets are exactly the three ruled items; category splits them into
            // employee and supervisor lists.
            Assert.Equal("EMP_SICK_OS=32.00,EMP_VAC_OS=72.00,SUP_ACT_EMP_COUNT=3", list(d => d.GetVisibleWidgets()));
            Assert.Equal("EMP_SICK_OS=32.00,EMP_VAC_OS=72.00", list(d => d.GetVisibleEmployeeWidgets()));
            Assert.Equal("EMP_VAC_OS=72.00", list(d => d.GetVisibleTopDashEmployeeWidgets()));
            Assert.Equal("SUP_ACT_EMP_COUNT=3", list(d => d.GetVisibleSupervisorWidgets()));
            // All 22 codes come back whether or not a rule names them, matching the 22 entries of
            // EveryCodeGivesItsValue.
            Assert.Equal(22, list(d => d.GetAllWidgets()).Split(',').Length);
            Assert.Equal("EMP_COMPTIME_OS=6.00,EMP_HRLY_OS=28.00,EMP_SICK_COLS=T,EMP_SICK_OS=32.00,EMP_TIME_REQ=T,EMP_TOT_ERN_COMP_TKN=T,"
                + "EMP_VAC_CALC=64.00,EMP_VAC_COLS=T,EMP_VAC_OS=72.00,EMP_VAC_REQ=T", list(d => d.GetAllEmployeeWidgets()));
            // Only keys starting with SUP_ are counted, so any other entries in the supervisor
            // list do not affect the 12.
            Assert.Equal(12, list(d => d.GetAllSupervisorWidgets()).Split(',').Count(s => s.StartsWith("SUP_")));
            using (var d = new DashboardItems(Ann, User, Serial, Boss, DeptSec, true, false))
            {
                Assert.Equal("Vacation outstanding", d.GetWidgetLabel("EMP_VAC_OS"));
                // An unknown code yields null for both its label and its value instead of
                // throwing.
                Assert.Null(d.GetWidgetLabel("dash_none"));
                Assert.Null(d.GetWidget("dash_none"));
            }
        }
    }
}
