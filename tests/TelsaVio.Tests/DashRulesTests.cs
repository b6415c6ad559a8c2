/*
 * Tests of which dashboard items a user sees, built from rules that give a user, a category
 * (EMPLOYEE or SUPERVISOR), an item code, a priority and a top-dash flag. The constructor removes
 * this test's rules first, so the results hold only what each test adds plus any default rules
 * outside the "dash" prefix. Rules are added and then read back through the visible-item lists,
 * through a lookup by raw where clause, and through the constructors that take no context.
 */
using System.Linq;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    /// <summary>Which dashboard items a user sees: DashBoardRulesRepository, as a page builds it.</summary>
    public class DashRulesTests
    {
        const string User = "dashrules", Other = "dashother";

        /// <summary>
        /// Deletes both users' rules and every rule whose code starts with "dash". The default-rule
        /// test depends on this to start from a clean set.
        /// </summary>
        public DashRulesTests()
        {
            Host.SignIn(User, 10010);
            using (var ctx = INFOHRDBDataContext.CreateContext())
                ctx.ExecuteCommand("DELETE FROM HR_DASHBOARD_RULE WHERE DB_USERID IN ({0}, {1}) OR DB_ITEM_CODE LIKE {2}", User, Other, "dash%");
        }

        /// <summary>
        /// A repository for serial "00000000001", signed in as User. The calls with an empty user
        /// argument fall back to this user.
        /// </summary>
        static DashBoardRulesRepository Rules(INFOHRDBDataContext ctx)
        {
            return new DashBoardRulesRepository(ctx, "00000000001", "10010", "10010", User, true, "", false);
        }

        /// <summary>
        /// A null top leaves DB_TOP_DASH unset, which the top-dash list treats as not top.
        /// </summary>
        static HR_DASHBOARD_RULE Rule(string user, string category, string code, int priority, bool? top = null)
        {
            return new HR_DASHBOARD_RULE { DB_USERID = user, DB_CATEGORY = category, DB_ITEM_CODE = code, DB_ITEM_PRIORITY = priority, DB_TOP_DASH = top };
        }

        [Fact]
        public void AUserSeesTheItemsOfHisRulesByPriority()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = Rules(ctx);
                r.AddDashboardRules(Rule(User, "EMPLOYEE", "EMP_VAC_OS", 2, true));
                r.AddDashboardRules(Rule(User, "SUPERVISOR", "SUP_VAC_OS", 1));
                r.AddDashboardRules(Rule(User, "EMPLOYEE", "EMP_SICK_OS", 3, false));
                r.AddDashboardRules(Rule(User, "SUPERVISOR", "SUP_VAC_REQ", 4, true));
                r.AddDashboardRules(Rule(Other, "EMPLOYEE", "EMP_TIME_REQ", 0, true));
                // The items come in priority order across both categories, 1 to 4. The rule with
                // priority 0 belongs to Other, so it is not listed.
                Assert.Equal("SUP_VAC_OS EMP_VAC_OS EMP_SICK_OS SUP_VAC_REQ", string.Join(" ", r.GetVisibleItems().Cast<string>()));
                Assert.Equal("EMP_VAC_OS EMP_SICK_OS", string.Join(" ", r.GetVisibleEmployeeItems().Cast<string>()));
                Assert.Equal("SUP_VAC_OS SUP_VAC_REQ", string.Join(" ", r.GetVisibleSupervisorItems().Cast<string>()));
                // EMP_VAC_OS is the only EMPLOYEE rule marked top. SUP_VAC_REQ is top too, but as
                // a supervisor item it is not listed.
                Assert.Equal("EMP_VAC_OS", string.Join(" ", r.GetVisibleEmployeeTopDashItems("").Cast<string>()));
                // Passing a user asks for that user's rules instead of the repository's own.
                Assert.Equal("EMP_TIME_REQ", string.Join(" ", r.GetVisibleEmployeeItems(Other).Cast<string>()));
            }
        }

        [Fact]
        public void User999999999GetsTheRulesWithoutAUser()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = Rules(ctx);
                // Rules with a null or empty user are the defaults. The next lines show they go to
                // "999999999" and not to the signed-in user.
                r.AddDashboardRules(Rule(null, "EMPLOYEE", "dash_def_b", 2));
                r.AddDashboardRules(Rule("", "EMPLOYEE", "dash_def_a", 1));
                r.AddDashboardRules(Rule(User, "EMPLOYEE", "dash_mine", 0));
                // The filter on "dash" hides other default rules that may already be in the
                // database. Order is by priority, so a (1) comes before b (2).
                var codes = r.GetEmployeeDashboardRulesByUser("999999999").Select(x => x.DB_ITEM_CODE).Where(c => c.StartsWith("dash")).ToList();
                Assert.Equal("dash_def_a dash_def_b", string.Join(" ", codes));
                // An empty user means the repository's own user, whose only rule is dash_mine.
                Assert.Equal("dash_mine", string.Join(" ", r.GetEmployeeDashboardRulesByUser("").Select(x => x.DB_ITEM_CODE)));
            }
        }

        [Fact]
        public void ARuleIsFoundChangedAndDeleted()
        {
            int id;
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var r = Rules(ctx);
                r.AddDashboardRules(Rule(User, "EMPLOYEE", "EMP_VAC_OS", 1));
                // GetDashboardRule takes a raw where clause and returns one rule, or null when
                // nothing matches.
                var rule = r.GetDashboardRule("DB_USERID = 'dashrules' AND DB_ITEM_CODE = 'EMP_VAC_OS'");
                rule.DB_ITEM_PRIORITY = 7;
                r.UpdateDashboardRules(rule);
                // DB_ID is read after the add and update, when the database has assigned it.
                id = rule.DB_ID;
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                Assert.Equal(7, Rules(ctx).GetDashboardRule("DB_ID = " + id).DB_ITEM_PRIORITY);
                Rules(ctx).DeleteDashboardRules(id);
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
                Assert.Null(Rules(ctx).GetDashboardRule("DB_ID = " + id));
        }

        [Fact]
        public void TheRepositoryDashboardItemsBuildsFromSessionValuesHasAContext()
        {
            using (var ctx = INFOHRDBDataContext.CreateContext())
                Rules(ctx).AddDashboardRules(Rule(User, "EMPLOYEE", "EMP_VAC_OS", 1));
            // Both constructors without a context take their values from the signed-in session.
            // Each increments the priority from 1, so two rounds give 3. using disposes each one.
            foreach (var r in new[] { new DashBoardRulesRepository("00000000001", "10010", "10010", User, true),
                new DashBoardRulesRepository("00000000001", "10010", "10010", User, true, "", false) })
                using (r)
                {
                    var rule = r.GetDashboardRule("DB_USERID = 'dashrules'");
                    rule.DB_ITEM_PRIORITY += 1;
                    r.UpdateDashboardRules(rule);
                }
            using (var ctx = INFOHRDBDataContext.CreateContext())
                Assert.Equal(3, Rules(ctx).GetDashboardRule("DB_USERID = 'dashrules'").DB_ITEM_PRIORITY);
        }
    }
}
