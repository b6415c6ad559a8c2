/*
 * Exercises the user, token, permission, department-security, request and pick-list code against a
 * live database, with each test seeding its own rows first. UserData clears and then inserts the
 * rows that tests need, mostly through the project's repositories, while Host.Sql runs raw
 * statements for tables that have no helper. The constructor signs in as usradmin before every
 * test. Tests open short-lived contexts for repository instances and also call the static helpers,
 * which shows that both paths see the same committed rows.
 */
using System;
using System.Data;
using System.Linq;
using System.Web;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    /// <summary>Rows of the user tests (employees 11000–11999, user ids "usr…"), put in through the project's repositories.</summary>
    static class UserData
    {
        public static HR_SECURE_BASIC User(string userid, int? empnbr, string name = null, bool ebased = false, string template = null)
        {
            // Deleting by key first lets a test rerun without hitting a duplicate from an earlier
            // run.
            Host.Sql("DELETE FROM HR_SECURE_BASIC WHERE USERID = {0}", userid);
            // The password is always "pw" plus the user id, which is how
            // LogInTakesTheRightPasswordOnly knows the right password. USERNAME falls back to the
            // id when no name is given.
            var u = new HR_SECURE_BASIC { USERID = userid, EMPNBR = empnbr, USERNAME = name ?? userid, PassWord = "pw" + userid,
                Empnbr_Based = ebased, SECURE_TEMPLATE = template, LDATE = DateTime.Now };
            using (var ctx = Host.Ctx()) new UsersRepository(ctx).AddUser(u);
            return u;
        }

        public static HREMP Emp(int empnbr, string surname, string dept = "U10", string div = "U1", string email = null, string emp = "FT", Action<HREMP> with = null)
        {
            Host.Sql("DELETE FROM HREMP WHERE ED_EMPNBR = {0}", empnbr);
            var e = new HREMP { ED_EMPNBR = empnbr, ED_SURNAME = surname, ED_FNAME = "Ann", ED_DEPTNO = dept, ED_DIV = div, ED_EMAIL = email, ED_EMP = emp };
            // The optional callback runs before the insert, so callers can set any other HREMP
            // field that is stored with the row.
            if (with != null) with(e);
            using (var ctx = Host.Ctx()) new EmployeeRepository(ctx).AddEmployee(e);
            return e;
        }

        public static void Email(string userid, string address, bool super = false)
        {
            Host.Sql("DELETE FROM HR_EMAIL WHERE EM_USERID = {0}", userid);
            using (var ctx = Host.Ctx()) new EmailRepository(ctx).AddEmail(new HR_EMAIL { EM_USERID = userid, EM_ADDRESS = address, EM_IS_SUPER = super, EM_USERNAME = userid });
        }

        /// <summary>
        /// Unlike the other helpers, this only inserts and never deletes, so tests that use it
        /// first clear HRPASDEP by user-id prefix. Null division, exclude and include values are
        /// stored as empty strings.
        /// </summary>
        public static void DeptSecurity(string userid, string dept, string div = null, string excl = null, string incl = null)
        {
            Host.Sql("INSERT INTO HRPASDEP (PD_USERID, PD_DEPT, PD_DIV, PD_EXCLEMPNBR, PD_INCLEMPNBR) VALUES ({0}, {1}, {2}, {3}, {4})", userid, dept, div ?? "", excl ?? "", incl ?? "");
        }
    }

    public class UserTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so every test starts signed in as usradmin,
        /// employee 11000.
        /// </summary>
        public UserTests() { Host.SignIn("usradmin", 11000); }

        [Fact]
        public void LogInTakesTheRightPasswordOnly()
        {
            UserData.User("usrlogin", 11001);
            Assert.True(UsersRepository.CheckUser("usrlogin", "pwusrlogin"));
            Assert.False(UsersRepository.CheckUser("usrlogin", "wrong"));
            // A password that closes the quote and adds an always-true condition must still be
            // refused, just like a plain wrong one.
            Assert.False(UsersRepository.CheckUser("usrlogin", "x' OR '1'='1"));
        }

        [Fact]
        public void UserAccountsAreFoundAddedChangedAndDeleted()
        {
            UserData.Emp(11002, "Acct");
            UserData.User("usracct", 11002, "Acct User", ebased: true);
            UserData.Email("usracct", "acct@u11.test");
            using (var ctx = Host.Ctx())
            {
                var repo = new UsersRepository(ctx);
                var u = repo.GetUser("usracct");
                Assert.Equal(11002, u.EMPNBR);
                // A lookup by e-mail address and employee number finds the account through its
                // HR_EMAIL row added above.
                Assert.Equal("usracct", repo.GetUser("acct@u11.test", 11002).USERID);
                Assert.Null(repo.GetUser("other@u11.test", 11002));
                Assert.Equal("usracct", repo.GetUserID("acct@u11.test", 11002));
                // For the same miss, GetUserID gives an empty string where GetUser gives null.
                Assert.Equal("", repo.GetUserID("other@u11.test", 11002));
                Assert.Contains(repo.GetUsers("1"), x => x.USERID == "usracct");
                u.USERNAME = "Renamed";
                repo.UpdateUser(u);
            }
            // These static helpers read after the context is disposed, so the rename must already
            // be saved by UpdateUser. Unknown users give 0 and "" rather than null.
            Assert.Equal(11002, UsersRepository.GetUserEmpnbr("usracct"));
            Assert.Equal("Renamed", UsersRepository.GetUserFullName("usracct"));
            Assert.Equal(0, UsersRepository.GetUserEmpnbr("usrnobody"));
            Assert.Equal("", UsersRepository.GetUserFullName("usrnobody"));
            Assert.True(UsersRepository.IsEmployeeBased("usracct"));
            Assert.False(UsersRepository.IsEmployeeBased("usrnobody"));
            using (var ctx = Host.Ctx())
            {
                var repo = new UsersRepository(ctx);
                // Deletion goes by the row ID, so the user is fetched again to get it.
                repo.DeleteUser(repo.GetUser("usracct").ID);
                Assert.Null(repo.GetUser("usracct"));
            }
        }

        [Fact]
        public void WebServiceTokensLiveTwentyMinutesAndOneLoginReplacesTheLast()
        {
            // Tokens from earlier runs are removed so that the counts asserted below start from
            // zero.
            Host.Sql("DELETE FROM HR_WEBSERVSECURITY WHERE WS_USERID = {0}", "usrtoken");
            string first = WSSecurityRepository.AddUserToken("usrtoken", "s1");
            string token = WSSecurityRepository.AddUserToken("usrtoken", "s2");
            // The second login for the same user must make the first token invalid, leaving one
            // live row.
            Assert.False(WSSecurityRepository.IsValidToken(first));
            Assert.True(WSSecurityRepository.IsValidToken(token));
            Assert.False(WSSecurityRepository.IsValidToken("no-such-token"));
            using (var ctx = Host.Ctx())
            {
                var repo = new WSSecurityRepository(ctx);
                var t = repo.GetToken(token).Single();
                Assert.Equal("s2", t.WS_SESSIONID);
                // The expiry minus the login time must equal 20 minutes, compared to three decimal
                // places.
                Assert.Equal(20, (t.WS_EXPIRYTIME.Value - t.WS_LOGINTIME.Value).TotalMinutes, 3);
                t.WS_EXPIRYTIME = DateTime.Now.AddMinutes(-1);
                repo.UpdateToken(t);
                // Once the expiry is moved one minute into the past, GetTokenByUser no longer
                // returns the row, but the row itself still exists.
                Assert.Empty(repo.GetTokenByUser("usrtoken"));
            }
            Assert.False(WSSecurityRepository.IsValidToken(token));
            using (var ctx = Host.Ctx())
            {
                var repo = new WSSecurityRepository(ctx);
                // ClearUserTokens returns the number of rows removed. Here it is 1, the expired
                // row, which shows that expired tokens stay stored until cleared.
                Assert.Equal(1, repo.ClearUserTokens("usrtoken"));
                string fresh = WSSecurityRepository.AddUserToken("usrtoken", "s3");
                repo.DeleteToken(repo.GetTokenByUser("usrtoken").Single().WS_ID);
                Assert.False(WSSecurityRepository.IsValidToken(fresh));
                // The fresh token was already deleted by its ID, so nothing is left to clear.
                Assert.Equal(0, repo.ClearUserTokens("usrtoken"));
            }
        }

        static void Permission(PermissionsRepository repo, string user, string function, bool? read, bool? maintain)
        {
            repo.AddPermission(new HR_SECURE_ACCESS { USERID = user, FUNCTION = function, ACCESSABLE = read, Maintainable = maintain });
        }

        [Fact]
        public void PermissionsComeFromTheUsersTemplate()
        {
            // The LIKE prefix removes every permission row of these tests, including the template
            // user's rows, before they are added again.
            Host.Sql("DELETE FROM HR_SECURE_ACCESS WHERE USERID LIKE {0}", "usrp%");
            UserData.User("usrpclerk", 11003, template: "usrptpl");
            UserData.User("usrpown", 11004, template: "TEMPLATE");
            using (var ctx = Host.Ctx())
            {
                var repo = new PermissionsRepository(ctx);
                Permission(repo, "usrptpl", "Requests", true, true);
                Permission(repo, "usrptpl", "Reports", true, false);
                Permission(repo, "usrptpl", "Setup", null, true);
                Permission(repo, "usrpclerk", "Own", true, true);
                Permission(repo, "usrpown", "Own", true, false);
            }
            var perms = PermissionsRepository.GetPermissions("usrpclerk");
            // usrpclerk has the template usrptpl, so its permissions are the template's three rows
            // and not its own "Own" row.
            Assert.Equal(new[] { "Reports", "Requests", "Setup" }, perms.Select(p => p.FUNCTION).OrderBy(f => f));
            // With the template value "TEMPLATE", the user's own rows are returned instead.
            Assert.Equal(new[] { "Own" }, PermissionsRepository.GetPermissions("usrpown").Select(p => p.FUNCTION));
            Assert.Empty(PermissionsRepository.GetPermissions("usrpnobody"));

            Assert.True(PermissionsRepository.HasReadPermission("usrpclerk", "Reports", perms));
            // Setup has a null ACCESSABLE, which counts as no read right even though Maintainable
            // is true.
            Assert.False(PermissionsRepository.HasReadPermission("usrpclerk", "Setup", perms));
            // Without a permission list to check, read permission is denied.
            Assert.False(PermissionsRepository.HasReadPermission("usrpclerk", "Reports", null));
            Assert.True(PermissionsRepository.HasFullPermission("usrpclerk", "Requests", perms));
            Assert.False(PermissionsRepository.HasFullPermission("usrpclerk", "Reports", perms));
            // Full permission needs both rights. Reports lacks maintain and Setup lacks read, so
            // both fail.
            Assert.False(PermissionsRepository.HasFullPermission("usrpclerk", "Setup", perms));

            using (var ctx = Host.Ctx())
            {
                var repo = new PermissionsRepository(ctx);
                // The count is 3 because the template's rows are returned, not the clerk's single
                // own row.
                Assert.Equal(3, repo.GetPermissionsByUser("usrpclerk").Count);
                // The no-argument lists are expected to match the rows just loaded for usrpclerk:
                // read gives Reports and Requests (Setup's null is left out), and maintain gives
                // Requests and Setup.
                Assert.Equal(new[] { "Reports", "Requests" }, repo.GetReadPermissionsByUser().Select(p => p.FUNCTION).OrderBy(f => f));
                Assert.Equal(new[] { "Requests", "Setup" }, repo.GetMaintainPermissionsByUser().Select(p => p.FUNCTION).OrderBy(f => f));
                Assert.True(repo.HasReadAccess("usrpclerk", "Reports"));
                Assert.False(repo.HasMaintainAccess("usrpclerk", "Reports"));
                Assert.True(repo.HasMaintainAccess("usrpclerk", "Setup"));
                Assert.False(repo.HasReadAccess("usrpclerk", "Setup"));
                Assert.False(repo.HasPermission("usrpclerk", "Nothing"));
                // the session holds the rights of the user asked for
                Assert.True(repo.HasReadAccess("usrpown", "Own"));
                // Clearing the cached "Permissons" session entry must not change the answer, so
                // the check works without that entry.
                HttpContext.Current.Session["Permissons"] = null;
                Assert.True(repo.HasReadAccess("usrpown", "Own"));

                var setup = repo.GetPermissionsByUser("usrptpl").Single(p => p.FUNCTION == "Setup");
                // Setting read on the template's Setup row, and deleting its Reports row below,
                // must show up for usrpclerk, whose rights come from that template.
                setup.ACCESSABLE = true;
                repo.UpdatePermission(setup);
                repo.DeletePermission(repo.GetPermissionsByUser("usrptpl").Single(p => p.FUNCTION == "Reports").ID);
            }
            perms = PermissionsRepository.GetPermissions("usrpclerk");
            Assert.Equal(new[] { "Requests", "Setup" }, perms.Select(p => p.FUNCTION).OrderBy(f => f));
            Assert.True(PermissionsRepository.HasFullPermission("usrpclerk", "Setup", perms));
        }

        [Fact]
        public void DepartmentSecurityListsTheUsersEmployees()
        {
            // DeptSecurity only inserts, so old HRPASDEP rows for these users are cleared first.
            Host.Sql("DELETE FROM HRPASDEP WHERE PD_USERID LIKE {0}", "usrd%");
            UserData.Emp(11010, "Dept", dept: "U11");
            UserData.Emp(11011, "Dept", dept: "U11", div: "U2");
            UserData.Emp(11012, "Other", dept: "U12");
            UserData.Emp(11013, "Plus", dept: "U12");
            UserData.User("usrdsec", 11010);
            UserData.User("usrdown", 11011, ebased: true);
            UserData.DeptSecurity("usrdsec", "U11", excl: "11011");
            UserData.DeptSecurity("usrdsec", "U12", incl: "11013");

            // For an employee-based user, the filter is just that user's own employee number.
            Assert.Equal(" ED_EMPNBR = 11011", UsersRepository.GetDepartmentSecurityString("usrdown"));
            Assert.Equal("11011", UsersRepository.GetEmployeeNumberInMyDepartmentSecurity("usrdown"));
            // A user without department rows gets a condition that matches no employee.
            Assert.Equal(" ( 1=2 ) ", UsersRepository.GetDepartmentSecurityString("usrdnobody"));
            // Trace: U11 holds 11010 and 11011, and the exclusion drops 11011. U12 holds 11012 and
            // 11013, which gives 11010,11012,11013.
            Assert.Equal("11010,11012,11013", UsersRepository.GetEmployeeNumberInMyDepartmentSecurity("usrdsec"));
            Assert.True(EmployeeRepository.IsInMyDepartmentSecurity("usrdsec", 11012));
            Assert.False(EmployeeRepository.IsInMyDepartmentSecurity("usrdsec", 11011));
            // 1101 is a prefix of the allowed numbers but must not match, so numbers are compared
            // whole.
            Assert.False(EmployeeRepository.IsInMyDepartmentSecurity("usrdsec", 1101));
            using (var ctx = Host.Ctx())
                Assert.Equal("11010,11013", new EmployeeRepository(ctx).GetEmployeeEmpnbrList("usrdsec", "ED_EMPNBR IN (11013, 11010)"));
        }

        [Fact]
        public void RequestsSubmittedToMeJoinMyDepartmentsEmployees()
        {
            // Request rows for the test employee range are cleared so that only the three below
            // exist.
            Host.Sql("DELETE FROM HR_VACTIMEOFF_REQ WHERE VT_EMPNBR BETWEEN 11000 AND 11999");
            Host.Sql("INSERT INTO HR_VACTIMEOFF_REQ (VT_EMPNBR, VT_SUPER, VT_APPROVED, VT_REQID) VALUES ({0}, {1}, {2}, {3})", 11021, 11020, "SUBMITTED", 1);
            Host.Sql("INSERT INTO HR_VACTIMEOFF_REQ (VT_EMPNBR, VT_SUPEREMAIL, VT_APPROVED, VT_REQID) VALUES ({0}, {1}, {2}, {3})", 11022, "boss@u11.test", "APPROVED", 2);
            Host.Sql("INSERT INTO HR_VACTIMEOFF_REQ (VT_EMPNBR, VT_SUPER, VT_APPROVED, VT_REQID, VT_DELFLAG) VALUES ({0}, {1}, {2}, {3}, 1)", 11023, 11020, "SUBMITTED", 3);
            // By default, 11021 is added because it is SUBMITTED to supervisor 11020. 11022 is
            // APPROVED and left out, and 11023 carries the delete flag. "11010" is passed in as
            // the department list.
            Assert.Equal("11010,11021", EmployeeRepository.GetEmployeeSubmittedToMeAndMyDepartmentSecurity("usrboss", 11020, "boss@u11.test", "11010"));
            // With "ALL", 11022 also joins, matched through the supervisor e-mail. The list is
            // sorted first because its order is not fixed.
            Assert.Equal("11010,11021,11022", EmployeeRepository.GetEmployeeSubmittedToMeAndMyDepartmentSecurity("usrboss", 11020, "boss@u11.test", "11010", "ALL").Split(',').OrderBy(s => s).Aggregate((a, b) => a + "," + b));
            // An empty supervisor e-mail is expected to throw.
            Assert.Throws<Exception>(() => EmployeeRepository.GetEmployeeSubmittedToMeAndMyDepartmentSecurity("usrboss", 11020, "", "11010"));
            // With an empty department list, only the request submitted to 11020 remains.
            Assert.Equal("11021", EmployeeRepository.GetEmployeeSubmittedToMeAndMyDepartmentSecurity("usrboss", 11020, "boss@u11.test", ""));
        }

        [Fact]
        public void PickListsShowTheUsersDepartmentsAndDivisions()
        {
            // The LIKE on "U1%" clears every U1x department, so the inserts below start from known
            // names.
            Host.Sql("DELETE FROM HRPASDEP WHERE PD_USERID LIKE {0}", "usrl%");
            Host.Sql("DELETE FROM HRDEPT WHERE DF_NBR LIKE {0}", "U1%");
            Host.Sql("DELETE FROM HR_DIVISION WHERE DIV IN ('U1', 'U2')");
            foreach (var d in new[] { new[] { "U11", "Zeta" }, new[] { "U12", "Alpha" }, new[] { "U13", "Beta" } })
                Host.Sql("INSERT INTO HRDEPT (DF_NBR, DF_NAME) VALUES ({0}, {1})", d[0], d[1]);
            foreach (var d in new[] { new[] { "U1", "North" }, new[] { "U2", "East" } })
                Host.Sql("INSERT INTO HR_DIVISION (DIV, Division_Name) VALUES ({0}, {1})", d[0], d[1]);
            UserData.DeptSecurity("usrlist", "U11", div: "U1");
            UserData.DeptSecurity("usrlist", "U12");

            var depts = (DataTable)DropDownLists.GetDeptList("usrlist");
            // Only the departments in the user's security are listed, sorted by name: Alpha (U12)
            // comes before Zeta (U11), and U13 is left out.
            Assert.Equal(new[] { "U12", "U11" }, depts.Rows.Cast<DataRow>().Select(r => (string)r["DF_NBR"]));
            // With a selected value and the third argument true, the result is option markup
            // instead of a table, and the selected entry carries " Selected".
            Assert.Equal("<option value='U12' >Alpha\n<option value='U11'  Selected >Zeta\n", DropDownLists.GetDeptList("usrlist", "U11", true));
            var divs = (DataTable)DropDownLists.GetDivList("usrlist");
            // Only U1 appears, because the U12 row was stored with an empty division.
            Assert.Equal(new[] { "U1" }, divs.Rows.Cast<DataRow>().Select(r => (string)r["DIV"]));
            Assert.Equal("<option value='U1'  Selected >North\n", DropDownLists.GetDivList("usrlist", "U1", true));

            // A department value of "ALL" must open every department and division, including U13
            // and U2, which no specific row grants.
            UserData.DeptSecurity("usrlall", "ALL");
            var all = ((DataTable)DropDownLists.GetDeptList("usrlall")).Rows.Cast<DataRow>().Select(r => (string)r["DF_NBR"]).ToList();
            Assert.Contains("U11", all);
            Assert.Contains("U13", all);
            Assert.Contains("U2", ((DataTable)DropDownLists.GetDivList("usrlall")).Rows.Cast<DataRow>().Select(r => (string)r["DIV"]));
        }
    }
}
