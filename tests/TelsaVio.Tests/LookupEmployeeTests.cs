/*
 * Seeds employees, accounts, departments, code tables and job history with direct SQL and the
 * UserData helpers, then reads them through EmployeeRepository, EmployeeUtil, Util, ESSUtil,
 * EmailRepository and JobRepository on contexts from Host.Ctx. Each test first deletes rows in its
 * own employee-number range or for its own users, so runs can repeat. Updates and deletes are made
 * in one context and checked from a second one, which must read the database again. Checks cover
 * profile formatting, employee lists by status, flex time and department security, email and
 * supervisor lookups, and positions with their reporting authorities.
 */
using System;
using System.Data;
using System.Linq;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    public class LookupEmployeeTests
    {
        /// <summary>
        /// Signs in usradmin as employee 11000 before each test.
        /// </summary>
        public LookupEmployeeTests() { Host.SignIn("usradmin", 11000); }

        /// <summary>
        /// Deletes the code first, so rerunning a test never adds the same table key twice.
        /// </summary>
        static void Code(string table, string key, string desc, bool? usr3 = null)
        {
            Host.Sql("DELETE FROM HRTABL WHERE TB_NAME = {0} AND TB_KEY = {1}", table, key);
            using (var ctx = Host.Ctx())
                new MasterTRepository(ctx) { Commit = true }.AddReason(new HRTABL { TB_NAME = table, TB_KEY = key, TB_DESC = desc, TB_USR3 = usr3 });
        }

        /// <summary>
        /// Replaces the job code with a fresh row holding the upper-case description the pages
        /// later convert.
        /// </summary>
        static void JobCode(string code, string desc)
        {
            Host.Sql("DELETE FROM HRJOB WHERE JB_CODE = {0}", code);
            Host.Sql("INSERT INTO HRJOB (JB_CODE, JB_DESCR) VALUES ({0}, {1})", code, desc);
        }

        /// <summary>
        /// Saves a job history row with up to four reporting authorities and returns it, so a
        /// caller can later use its JH_ID.
        /// </summary>
        static HR_JOB_HISTORY Job(int empnbr, string code, string start, bool current = true, string control = "NO", int? ra1 = null, int? ra2 = null, int? ra3 = null, int? ra4 = null)
        {
            var j = new HR_JOB_HISTORY { JH_EMPNBR = empnbr, JH_JOB = code, JH_SDATE = DateTime.Parse(start), JH_CURRENT = current, JH_POSITION_CONTROL = control,
                JH_REPTAU = ra1, JH_REPTAU2 = ra2, JH_REPTAU3 = ra3, JH_REPTAU4 = ra4 };
            using (var ctx = Host.Ctx()) new JobRepository(ctx).AddJob(j);
            return j;
        }

        [Fact]
        public void AnEmployeesProfileIsReadAndDressedForThePage()
        {
            Host.Sql("DELETE FROM HR_JOB_HISTORY WHERE JH_EMPNBR = 11100");
            Host.Sql("DELETE FROM HRPASDEP WHERE PD_USERID = 'usrprof'");
            Host.Sql("DELETE FROM HRDEPT WHERE DF_NBR = 'U14'");
            Host.Sql("INSERT INTO HRDEPT (DF_NBR, DF_NAME) VALUES ({0}, {1})", "U14", "HUMAN RESOURCES");
            Code("LOCN", "U1TO", "TORONTO WEST");
            JobCode("U1CLK", "SENIOR CLERK");
            Job(11100, "U1CLK", "2020-01-01");
            // Gives the employee a coded location, phone numbers in three different layouts and a
            // 2024 vacation year.
            UserData.Emp(11100, "Profile", dept: "U14", email: "old@u11.test", with: e =>
            {
                e.ED_LOC_TABL = "LOCN"; e.ED_LOC = "U1TO"; e.ED_PHONE = "(416) 555-0100"; e.ED_CELLPHONE = "555-01"; e.ED_BUSNBR = "416.555.0100.12";
                e.ED_EFDATE = new DateTime(2024, 1, 1); e.ED_ETDATE = new DateTime(2024, 12, 31);
            });
            UserData.Emp(11101, "Unset");
            UserData.User("usrprof", 11100);
            UserData.Email("usrprof", "new@u11.test");
            UserData.DeptSecurity("usrprof", "U14");

            using (var ctx = Host.Ctx())
            {
                var repo = new EmployeeRepository(ctx);
                // The profile is found with this company, user and employee number.
                Assert.Equal("Profile", repo.GetEmployee("1", "usrprof", 11100).ED_SURNAME);
                Assert.Null(repo.GetEmployeeById(11199));
                Assert.True(repo.CheckEmployee(11100));
                Assert.False(repo.CheckEmployee(11199));
                // The vacation year comes back as yyyy-MM-dd strings; without one it is an array
                // of two nulls.
                Assert.Equal(new[] { "2024-01-01", "2024-12-31" }, repo.GetEmployeeVacationYear(11100));
                Assert.Equal(new string[2], repo.GetEmployeeVacationYear(11101));

                // Codes are replaced by their descriptions and title-cased, e.g. "HUMAN RESOURCES"
                // becomes "Human Resources".
                var d = repo.GetEmployeeBetterDetails(11100, "usrprof");
                Assert.True(d.IsMyEmployee);
                Assert.Equal("Human Resources", d.ED_DEPTNO);
                Assert.Equal("Senior Clerk", d.REASON_DESC);
                Assert.Equal("Toronto West", d.ED_LOC);
                // The employee's own email and the account's email are joined by a <br/>.
                Assert.Equal("old@u11.test<br/>new@u11.test", d.ED_EMAIL);
                // Ten digits are laid out as "(416) 555 - 0100"; the six-character cell number
                // only loses its dash; the dotted business number gets its trailing digits as an
                // "x12" extension.
                Assert.Equal("(416) 555 - 0100", d.ED_PHONE);
                Assert.Equal("55501", d.ED_CELLPHONE);
                Assert.Equal("(416) 555 - 0100 x12", d.ED_BUSNBR);
                // A user without security on department U14 sees the same employee as not theirs.
                Assert.False(repo.GetEmployeeBetterDetails(11100, "usrnobody").IsMyEmployee);
            }
            using (var ctx = Host.Ctx())
            {
                Assert.Equal("Profile", new EmployeeUtil(ctx).GetEmployeeById(11100).ED_SURNAME);
                Assert.Null(new EmployeeUtil(ctx).GetEmployeeById(11199));
                // Rows come back in the order the query gives, here by ED_EMPNBR.
                Assert.Equal(new[] { 11100, 11101 }, new EmployeeUtil(ctx).GetEmployeeByQuery("SELECT * FROM HREMP WHERE ED_EMPNBR IN (11100, 11101) ORDER BY ED_EMPNBR").Select(x => x.ED_EMPNBR));
                Assert.Equal("Unset", new Util(ctx).GetEmployeeById(11101).ED_SURNAME);
                Assert.Null(new Util(ctx).GetEmployeeById(11199));
                var ess = new ESSUtil(ctx, "1");
                // True only for the employee whose vacation year dates are set.
                Assert.True(ess.HasVacationEntitlmentSetup("11100"));
                Assert.False(ess.HasVacationEntitlmentSetup("11101"));
            }
        }

        [Fact]
        public void EmployeeListsSelectByStatusFlexTimeAndSecurity()
        {
            Code("EDEM", "U1FT", "FULL TIME", false);
            // TB_USR3 true marks this status as a leave of absence.
            Code("EDEM", "U1LA", "LEAVE", true);
            Host.Sql("DELETE FROM HRPASDEP WHERE PD_USERID = 'usrlists'");
            Host.Sql("DELETE FROM HR_ATTENDANCE WHERE AD_EMPNBR BETWEEN 11130 AND 11139");
            Host.Sql("DELETE FROM HR_JOB_HISTORY WHERE JH_EMPNBR BETWEEN 11130 AND 11139");
            UserData.Emp(11130, "Bravo", dept: "U15", emp: "U1FT");
            UserData.Emp(11131, "Alpha", dept: "U15", emp: "U1LA");
            UserData.Emp(11132, "Charlie", dept: "U16");
            UserData.User("usrlists", 11130);
            UserData.DeptSecurity("usrlists", "U15");
            // 11130 gets two flex reasons and 11132 only a vacation row, separating who counts as
            // having flex time.
            foreach (var r in new[] { "FX1", "FX2", "VAC" })
                Host.Sql("INSERT INTO HR_ATTENDANCE (AD_EMPNBR, AD_REASON, AD_INCID, AD_SEN, AD_INDICATOR, AD_FMLA) VALUES ({0}, {1}, 0, 0, 0, 0)", r == "VAC" ? 11132 : 11130, r);
            JobCode("U1MGR", "STORE MANAGER");
            Job(11131, "U1MGR", "2021-05-01");

            using (var ctx = Host.Ctx())
            {
                var repo = new EmployeeRepository(ctx);
                // The filter returns all three whatever their department, ordered by surname:
                // Alpha, Bravo, Charlie.
                Assert.Equal(new[] { 11131, 11130, 11132 }, repo.GetEmployees("1", "usrlists", "ED_EMPNBR BETWEEN 11130 AND 11139").Select(e => e.ED_EMPNBR));
                Assert.Contains(11132, repo.GetEmployeeNumbers());
                var non = repo.GetNonLoaEmployees().Select(e => e.ED_EMPNBR).ToList();
                var loa = repo.GetLOAEmployees().Select(e => e.ED_EMPNBR).ToList();
                // Only 11130 has a non-leave status; 11131 is on leave and 11132 has no status, so
                // neither is in the non-LOA list.
                Assert.True(non.Contains(11130) && !non.Contains(11131) && !non.Contains(11132));
                Assert.True(loa.Contains(11131) && !loa.Contains(11130));
                var flex = repo.GetEmployeeWithFlexTime().Select(e => e.ED_EMPNBR).ToList();
                Assert.True(flex.Contains(11130) && !flex.Contains(11132));

                var mine = repo.GetMyEmployees("usrlists");
                // Only employees of U15, where usrlists has security, ordered by surname, and the
                // first carries its current job's description title-cased.
                Assert.Equal(new[] { 11131, 11130 }, mine.Select(e => e.ED_EMPNBR));
                Assert.Equal("Store Manager", mine[0].REASON_DESC);
                Assert.True(mine.All(e => e.IsMyEmployee), "mine"); Assert.True(mine.All(e => e.SumOf == 0), "sum");
                // Nothing comes back once only employees with requests are asked for, and a user
                // without security gets none.
                Assert.Empty(repo.GetMyEmployees("usrlists", withRequestOnly: true));
                Assert.Empty(repo.GetMyEmployees("usrlnobody"));

                var up = repo.GetEmployeeById(11132);
                up.ED_SURNAME = "Delta";
                // The changes are checked from a new context below.
                repo.UpdateEmployee(up);
                repo.DeleteEmployee(11131);
            }
            using (var ctx = Host.Ctx())
            {
                var repo = new EmployeeRepository(ctx);
                Assert.Equal("Delta", repo.GetEmployeeById(11132).ED_SURNAME);
                Assert.Null(repo.GetEmployeeById(11131));
            }
        }

        [Fact]
        public void EmailAddressesAndSupervisorsComeFromTheAccounts()
        {
            Host.Sql("DELETE FROM HR_JOB_HISTORY WHERE JH_EMPNBR BETWEEN 11120 AND 11129");
            UserData.Emp(11120, "Boss", email: "screen@u11.test");
            UserData.User("usrem1", 11120, "Zed Boss");
            UserData.User("usrem2", 11121, "Amy Lead");
            UserData.User("usrem3", 11122);
            UserData.User("usrem4", 11124);
            // 11124 has two accounts; the one whose LDATE is set to yesterday loses to usrem5 when
            // the email is looked up by employee number.
            Host.Sql("UPDATE HR_SECURE_BASIC SET LDATE = {0} WHERE USERID = 'usrem4'", DateTime.Now.AddDays(-1));
            UserData.User("usrem5", 11124);
            UserData.Email("usrem1", "Em1@U11.test", super: true);
            UserData.Email("usrem2", "em2@u11.test");
            UserData.Email("usrem4", "old4@u11.test");
            UserData.Email("usrem5", "new5@u11.test");
            Job(11123, "U1CLK", "2020-01-01", ra1: 11120, ra2: 11121);
            Job(11123, "U1CLK", "2019-01-01", current: false, ra1: 11122);

            using (var ctx = Host.Ctx())
            {
                var repo = new EmailRepository(ctx, "1", "usradmin", "11000", "11000");
                Assert.Equal("em1@u11.test", repo.GetEmailByUser("usrem1"));
                Assert.Null(repo.GetEmailByUser("usrem3"));
                Assert.Equal("usrem1", repo.GetUserIDByEmail("EM1@u11.test"));
                // By employee number the address keeps the case it was stored with.
                Assert.Equal("Em1@U11.test", repo.GetEmailByEmpNbr(11120));
                Assert.Equal("new5@u11.test", repo.GetEmailByEmpNbr(11124));
                // An employee without any address throws, and the message names the employee
                // number.
                Assert.Contains("empnbr:11199", Assert.Throws<Exception>(() => repo.GetEmailByEmpNbr(11199)).Message);
                // usrem3 has no address, so the employee's own address for 11120 is used; usrem2
                // has one, so it wins.
                Assert.Equal("Em1@U11.test", EmailRepository.GetEmployeeEmailByUserOREmpnbr("usrem3", "11120"));
                Assert.Equal("em2@u11.test", EmailRepository.GetEmployeeEmailByUserOREmpnbr("usrem2", "11120"));
                Assert.Equal("screen@u11.test", EmailRepository.GetEmployeeEmailStatusAndDatesScreen(11120));

                // Only accounts flagged as supervisor are listed, with their user names.
                var all = repo.GetSupervisors();
                Assert.Equal("Zed Boss", all.Single(e => e.EM_USERID == "usrem1").EM_USERNAME);
                Assert.DoesNotContain(all, e => e.EM_USERID == "usrem2");
                Assert.Contains("usrem1", repo.GetSupervisorsUserID().Split('|'));
                // Supervisors come from the reporting authorities 11120 and 11121 of the current
                // job; 11122 on the old job is ignored.
                Assert.Equal(new[] { "usrem2", "usrem1" }, repo.GetSupervisors(11123, true).Select(e => e.EM_USERID));
                // An employee with no job gives null instead of an empty list.
                Assert.Null(repo.GetSupervisors(11199, true));

                Assert.True(new EmployeeUtil(ctx).IsSupervisor("usrem1"));
                Assert.False(new EmployeeUtil(ctx).IsSupervisor("usrem2"));
                Assert.False(new EmployeeUtil(ctx).IsSupervisor("usrnobody"));

                var e2 = repo.GetAll().Single(e => e.EM_USERID == "usrem2");
                e2.EM_IS_SUPER = true;
                // Flagging usrem2 is checked from a second context.
                repo.UpdateEmail(e2);
            }
            using (var ctx = Host.Ctx())
                Assert.True(new EmployeeUtil(ctx).IsSupervisor("usrem2"));
        }

        [Fact]
        public void PositionsGiveTheDefaultJobAndReportingAuthorities()
        {
            Host.Sql("DELETE FROM HR_JOB_HISTORY WHERE JH_EMPNBR BETWEEN 11110 AND 11119");
            JobCode("U1A", "FIRST JOB");
            JobCode("U1B", "SECOND JOB");
            // U1A is the position-controlled job and holds the first, second and fourth reporting
            // authorities, leaving the third empty.
            Job(11110, "U1A", "2020-01-01", control: "YES", ra1: 11111, ra2: 11112, ra4: 11114);
            Job(11110, "U1B", "2022-01-01", ra1: 11119);
            // A later but non-current job, which must not count as current or supply authorities.
            var old = Job(11110, "U1B", "2023-01-01", current: false);
            Job(11111, "U1B", "2022-01-01", ra1: 11118);

            using (var ctx = Host.Ctx())
            {
                var repo = new JobRepository(ctx, "1", "11110", "11000", "usradmin", true);
                // Two current jobs, matching the two current rows of employee 11110.
                Assert.Equal(2, repo.GetCurrentJobs().Count);
                // The latest current job by start date is U1B (2022 over 2020); an employee with
                // no jobs gets an empty string.
                Assert.Equal("U1B", repo.GetEmployeeLatestCurrentJob(11110));
                Assert.Equal("Second Job", repo.GetEmployeeLatestCurrentJobDesc(11110));
                Assert.Equal("", repo.GetEmployeeLatestCurrentJob(11117));
                // The default job is the position-controlled one; 11111 has none, so it gets an
                // empty string.
                Assert.Equal("U1A", repo.GetDefaultEmployeeJob(11110));
                Assert.Equal("", repo.GetDefaultEmployeeJob(11111));
                Assert.Equal("U1A", repo.GetEmployeJobByJobCode(11110).JH_JOB);
                // Asking for U1B returns the current U1B row with authority 11119, not the
                // non-current one.
                Assert.Equal(11119, repo.GetEmployeJobByJobCode(11110, "U1B").JH_REPTAU);
                Assert.Null(repo.GetEmployeJobByJobCode(11111));
                var jobs = repo.GetEmployeeJobs(11110);
                // Job rows come back newest start date first.
                Assert.Equal(new[] { "U1B", "U1A" }, jobs.Rows.Cast<DataRow>().Select(r => (string)r["JB_CODE"]));
                Assert.True(repo.HasMultiPosition(11110));
                Assert.False(repo.HasMultiPosition(11111));
                Assert.True(repo.HasCurrentPosition(11111));
                Assert.False(repo.HasCurrentPosition(11117));

                // Making the old job current raises the count to 3, and deleting it brings the
                // count back to 2.
                var j = repo.GetJob(old.JH_ID);
                j.JH_CURRENT = true;
                repo.UpdateJob(j);
                Assert.Equal(3, repo.GetCurrentJobs(11110).Count);
                repo.DeleteJob(old.JH_ID);
                Assert.Equal(2, repo.GetCurrentJobs(11110).Count);
            }
            // Authorities are read from the default job by number: 1, 2 and 4 are set, 3 is empty
            // and throws, and 5 is out of range and throws.
            Assert.Equal(11111, JobRepository.GetReportingAuthority(11110));
            Assert.Equal(11112, JobRepository.GetReportingAuthority(11110, 2));
            Assert.Contains("number 3 is not set", Assert.Throws<Exception>(() => JobRepository.GetReportingAuthority(11110, 3)).Message);
            Assert.Equal(11114, JobRepository.GetReportingAuthority(11110, 4));
            Assert.Contains("number 5 does not exist", Assert.Throws<Exception>(() => JobRepository.GetReportingAuthority(11110, 5)).Message);
            // Without a position-controlled job, 11111's current job supplies authority 11118.
            Assert.Equal(11118, JobRepository.GetReportingAuthority(11111));
            // An employee with no job gets 0 instead of an error.
            Assert.Equal(0, JobRepository.GetReportingAuthority(11117));
        }
    }
}
