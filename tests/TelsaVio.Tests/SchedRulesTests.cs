/*
 * Checks work-schedule rules against the seeded employees. Emp (division S9, employee type S9W)
 * matches the seeded rule, and a rule with an extra location criterion does not match Boss. A rule
 * is also added, read, changed and deleted.
 */
using System.Linq;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.SchedSeed;

namespace TelsaVio.Tests
{
    /// <summary>Work-schedule rules (HRWORKSCHDRULE) and the employee types that use work schedules.</summary>
    public class SchedRulesTests
    {
        public SchedRulesTests() { Host.SignIn("sch1", Boss); Ensure(); }

        [Fact]
        public void WorkScheduleRules()
        {
            using (var db = new ScheduleRulesRepository("1", Emp.ToString(), Boss.ToString(), "sch1", true))
            {
                // The argument is a where-clause text over HRWORKSCHDRULE columns.
                var rule = db.GetScheduleRule("WR_EMP = 'S9W'");
                Assert.Equal("S9", rule.WR_DIV);
                Assert.Equal(rule.WR_ID, db.GetEmployeeRule(Emp).WR_ID);
                Assert.True(ScheduleRulesRepository.HasRule(Emp));
                // Emp's type S9W is seeded in table EDEM with TB_WORKSCHED set; NoProv has no
                // type.
                Assert.True(db.IsWSEmployee(Emp));
                Assert.False(db.IsWSEmployee(NoProv));
                Assert.Contains("S9W", db.WorkScheduleCodes);
                Assert.Equal("", db.WorkScheduleCodes.Last());
                // The string form puts a comma after each code, S9W included.
                Assert.Contains("S9W,", db.WorkScheduleCodesString);
            }
        }

        [Fact]
        public void RuleCriteriaMustAllMatch()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var db = new ScheduleRulesRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true);
                // Boss is of division S9 but of no employee type and no location: neither rule is his.
                var r = new HRWORKSCHDRULE { WR_DIV = "S9", WR_LOC = "O'Neil" };
                db.AddScheduleRules(r);
                // The ?. lets the assert pass also when Boss has no rule at all, since null
                // differs from "S9".
                Assert.NotEqual("S9", db.GetEmployeeRule(Boss)?.WR_DIV);
                // Emp still gets the seeded S9W rule, not the new one that shares division S9.
                Assert.Equal("S9W", db.GetEmployeeRule(Emp).WR_EMP);
                db.DeleteScheduleRules(r.WR_ID);
            }
        }

        [Fact]
        public void MaintainRules()
        {
            int id;
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = new HRWORKSCHDRULE { WR_DIV = "S9", WR_DEPT = "none" };
                new ScheduleRulesRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true).AddScheduleRules(r);
                id = r.WR_ID;
            }
            // The repository built from session values has one context for its reads and its update.
            using (var db = new ScheduleRulesRepository("1", Boss.ToString(), Boss.ToString(), "sch1", true))
            {
                Assert.Contains(db.GetScheduleRuless("1"), x => x.WR_ID == id);
                var r = db.GetById(id);
                // The flag set through the column WR_V_IGNOR_WKEND is read back below as
                // VacationAlwaysIgnoreWeekends.
                r.WR_V_IGNOR_WKEND = true;
                db.UpdateScheduleRules(r);
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var db = new ScheduleRulesRepository(ctx, "1", Boss.ToString(), Boss.ToString(), "sch1", true);
                Assert.True(db.GetById(id).VacationAlwaysIgnoreWeekends);
                db.DeleteScheduleRules(id);
                // A deleted key makes GetById throw rather than return null.
                Assert.Throws<PrimaryKeyNotFoundException>(() => db.GetById(id));
            }
        }
    }
}
