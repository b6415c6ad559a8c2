/*
 * Integration tests for lookups that span tables or files: ESSUtil merging attendance rows with
 * open time-off requests for a selected team, its report of reasons a user's security hides,
 * LogFiles turning pipe-separated audit and exception logs into cached DataTables, and the sort
 * and paging extensions driven by column-name strings. The helpers insert rows with raw SQL
 * through Host.Sql or write log files under Host.Folder, and the ESSUtil tests clear their
 * reserved employee ranges and reason codes first. Every expected value traces back to those
 * inserted rows, so changing a helper's defaults changes what the tests expect.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Web;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    public class LookupToolTests
    {
        public LookupToolTests()
        {
            Host.SignIn("usradmin", 11000);
        }

        /// <summary>
        /// Inserts one attendance row: 7.5 hours on 4 March 2024 from source ESSAP unless the
        /// caller says otherwise, with the remaining flag columns set to zero.
        /// </summary>
        static void Attendance(int empnbr, string reason, string day = "2024-03-04", decimal hrs = 7.5m, string source = "ESSAP")
        {
            Host.Sql("INSERT INTO HR_ATTENDANCE (AD_EMPNBR, AD_DOA, AD_REASON, AD_HRS, AD_SOURCE, AD_INCID, AD_SEN, AD_INDICATOR, AD_FMLA) VALUES ({0}, {1}, {2}, {3}, {4}, 0, 0, 0, 0)",
                empnbr, DateTime.Parse(day), reason, hrs, source);
        }

        /// <summary>
        /// Inserts a 15-hour time-off request with the given status text, request ID and delete
        /// flag.
        /// </summary>
        static void Request(int empnbr, string name, string reason, string from, string to, string status, int reqid, bool deleted = false)
        {
            Host.Sql("INSERT INTO HR_VACTIMEOFF_REQ (VT_EMPNBR, VT_EMPNAME, VT_REASON, VT_FROM, VT_TO, VT_HRS, VT_APPROVED, VT_REQID, VT_DELFLAG) VALUES ({0}, {1}, {2}, {3}, {4}, 15, {5}, {6}, {7})",
                empnbr, name, reason, DateTime.Parse(from), DateTime.Parse(to), status, reqid, deleted);
        }

        [Fact]
        public void TheTeamsTimeOffJoinsAttendanceAndOpenRequests()
        {
            Host.Sql("DELETE FROM HR_ATTENDANCE WHERE AD_EMPNBR BETWEEN 11150 AND 11154");
            Host.Sql("DELETE FROM HR_VACTIMEOFF_REQ WHERE VT_EMPNBR BETWEEN 11150 AND 11154");
            Host.Sql("DELETE FROM HRTABL WHERE TB_NAME = 'ADRE' AND TB_KEY = 'U1VAC'");
            // U1VAC is described as VACATION DAY in ADRE; attendance rows show it as Vacation Day,
            // while requests show the text as stored.
            Host.Sql("INSERT INTO HRTABL (TB_NAME, TB_KEY, TB_DESC, TB_INDICATOR, TB_SEN) VALUES ({0}, {1}, {2}, {3}, {4})", "ADRE", "U1VAC", "VACATION DAY", false, false);
            UserData.Emp(11150, "SMITH");
            // 11151 gets status LOA, which comes back as LOA Yes on its rows.
            UserData.Emp(11151, "jones", emp: "LOA");
            Attendance(11150, "U1VAC");
            Attendance(11151, "U1VAC", "2024-03-05", 8m, "TSAP");
            // This June row falls outside the March range.
            Attendance(11150, "U1VAC", "2024-06-01");
            // Of the three requests only this submitted, undeleted one appears: the approved one
            // and the deleted one are left out.
            Request(11150, "SMITH, ANN", "U1VAC", "2024-03-10", "2024-03-11", "SUBMITTED", 1115001);
            Request(11150, "SMITH, ANN", "U1VAC", "2024-03-12", "2024-03-12", "APPROVED", 1115002);
            Request(11150, "SMITH, ANN", "U1VAC", "2024-03-13", "2024-03-13", "SUBMITTED", 1115003, deleted: true);
            // GetOtherTimeOff takes its employee filter from the glbSeleEMP session value, here an
            // SQL clause for the test range.
            HttpContext.Current.Session["glbSeleEMP"] = "ED_EMPNBR BETWEEN 11150 AND 11154";

            using (var ctx = Host.Ctx())
            {
                var ess = new ESSUtil(ctx, "1");
                var rows = ess.GetOtherTimeOff("2024-03-01", "2024-03-31");
                // Rows sort by name, and names come back as title case Last, First (number)
                // whatever the stored case.
                Assert.Equal(new[] { "Jones, Ann (11151)", "Smith, Ann (11150)", "Smith, Ann (11150)" }, rows.Select(r => r.NameAndNumber));
                var jones = rows[0];
                // Attendance from source TSAP reads as TS Approved, and ESSAP below as Approved.
                Assert.Equal(new object[] { new DateTime(2024, 3, 5), "Vacation Day", 8m, "TS Approved", "Yes", "TSAP", 11151 },
                    new object[] { jones.From, jones.Reason, jones.Hours, jones.STATUS, jones.LOA, jones.Source, jones.EMPNBR });
                var req = rows.Single(r => r.Source == "REQUEST");
                // A request row carries its from and to dates, the reason text as stored in the
                // code table and the status Submitted.
                Assert.Equal(new object[] { new DateTime(2024, 3, 10), new DateTime(2024, 3, 11), "VACATION DAY", "Submitted", "No" },
                    new object[] { req.From, req.TO, req.Reason, req.STATUS, req.LOA });
                Assert.Equal("Approved", rows.Single(r => r.Source == "ESSAP").STATUS);
                // Passing a request ID leaves that request out: the three March rows less the 10
                // March request give 2.
                Assert.Equal(2, ess.GetOtherTimeOff("2024-03-01", "2024-03-31", 1115001).Count);
                // Empty dates apply no range, which adds the June row for 4.
                Assert.Equal(4, ess.GetOtherTimeOff("", "").Count);
                // A start of 6 March drops the 4 and 5 March rows, and an end that is not a date
                // sets no upper bound, so the 10 March request and the 1 June row remain.
                Assert.Equal(new[] { 10, 1 }, ess.GetOtherTimeOff("2024-03-06", "not a date").Select(r => r.From.Value.Day));
            }
        }

        [Fact]
        public void ReasonsTheUserMayNotSeeAreNamed()
        {
            Host.Sql("DELETE FROM HR_ATTENDANCE WHERE AD_EMPNBR BETWEEN 11155 AND 11159");
            Host.Sql("DELETE FROM HR_VACTIMEOFF_REQ WHERE VT_EMPNBR BETWEEN 11155 AND 11159");
            Host.Sql("DELETE FROM HR_SECURE_ATTENDANCE WHERE USERID = 'usrwont'");
            Host.Sql("DELETE FROM HRATT_MATRIX WHERE AM_REASON LIKE 'U1%'");
            // 11155 gets ED_PT U1P, which the HRATT_MATRIX row for U1VAC lists and the one for
            // U1PER does not.
            UserData.Emp(11155, "Wont", with: e => e.ED_PT = "U1P");
            UserData.Emp(11156, "Wont");
            using (var ctx = Host.Ctx())
            {
                var access = new AttendanceSecurityRepository(ctx);
                access.AddAttendanceReason(new HR_SECURE_ATTENDANCE { USERID = "usrwont", CODENAME = "U1VAC", ACCESSABLE = true });
                // usrwont may see U1VAC but not U1SCK, and has no row for U1PER or U1DEL.
                access.AddAttendanceReason(new HR_SECURE_ATTENDANCE { USERID = "usrwont", CODENAME = "U1SCK", ACCESSABLE = false });
            }
            Request(11155, "WONT", "U1VAC", "2024-03-10", "2024-03-10", "SUBMITTED", 1115501);
            Request(11155, "WONT", "U1SCK", "2024-03-11", "2024-03-11", "SUBMITTED", 1115502);
            Request(11156, "WONT", "U1DEL", "2024-03-11", "2024-03-11", "SUBMITTED", 1115503, deleted: true);
            Attendance(11155, "U1VAC");
            Attendance(11156, "U1PER");
            Host.Sql("INSERT INTO HRATT_MATRIX (AM_REASON, AM_PT) VALUES ({0}, {1}), ({2}, {3})", "U1VAC", "X,U1P", "U1PER", "U1PX");

            var ess = new ESSUtil(Host.Ctx(), "1");
            const string sec = "ED_EMPNBR BETWEEN 11155 AND 11159";
            // U1SCK is named from the request table and U1PER from the attendance table; U1VAC and
            // the deleted U1DEL request are not named. The text carries the employee number passed
            // in, 11155, even though the U1PER row belongs to 11156.
            Assert.Equal("Calendar wont show: U1SCK, for usrwont and employee number 11155. These reasons exist in request table.<br> "
                + "Calendar wont show: U1PER, for usrwont and employee number 11155. These reasons exist in attendance table.<br> ",
                ess.GetReasonsThatWontShow("usrwont", "11155", sec));
            // The true flag changes only the lead-in text of each line.
            Assert.Equal("Time request DropDown wont show: U1SCK, for usrwont and employee number 11155. These reasons exist in request table.<br> "
                + "Time Request DropDown wont show: U1PER, for usrwont and employee number 11155. These reasons exist in attendance table.<br> ",
                ess.GetReasonsThatWontShow("usrwont", "11155", sec, true));
            // A security clause that matches no employee gives an empty string.
            Assert.Equal("", ess.GetReasonsThatWontShow("usrwont", "11155", "1=2"));
        }

        /// <summary>
        /// Writes the text to u11.log in logs/&lt;folder&gt; under Host.Folder, creating the folder
        /// if needed, and returns the folder.
        /// </summary>
        static string Write(string folder, string text)
        {
            string dir = Path.Combine(Host.Folder, "logs", folder);
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "u11.log"), text);
            return dir;
        }

        [Fact]
        public void TheLogViewerReadsAuditAndExceptionFilesIntoCachedTables()
        {
            // Audit lines have nine pipe-separated fields; the two-field line in the middle is
            // skipped.
            Write("Audit", "2024-05-06 10:00:02|10.0.0.1|usrlog|11000|Default.aspx|a|b|Login|OK\nshort|line\n2024-05-06 10:00:01|10.0.0.2|usrlog2|11001|Req.aspx|a|b|Save|Failed\n");
            // The first exception line has six fields and commas in both the time and the message;
            // the second has seven.
            Write("Exceptions", "2024-05-06 10:00:00,250|7|ERROR|TelsaVio.X|y|Boom, bad\n2024-05-06 10:00:01|7|ERROR|X|y|a|b\n");
            // Both tables are cached under these keys, so the entries are dropped to make LogFiles
            // read the files again.
            HttpRuntime.Cache.Remove("Audit");
            HttpRuntime.Cache.Remove("Exceptions");

            var logs = new LogFiles("usrlog");
            var audit = logs.GetUserData("usrlog", DateTime.Today, false);
            // AuditTable(null) returns the cached table, the same instance GetUserData built.
            Assert.Same(logs.AuditTable(null), audit);
            var mine = audit.Rows.Cast<DataRow>().Where(r => r["UserID"].ToString().StartsWith("usrlog")).ToList();
            // Fields six and seven of each audit line are not kept, which leaves seven columns;
            // the rows keep file order.
            Assert.Equal(new[] { "2024-05-06 10:00:02", "10.0.0.1", "usrlog", "11000", "Default.aspx", "Login", "OK" }, mine[0].ItemArray);
            Assert.Equal("Failed", mine[1]["Status"]);
            // The default view does not follow file order: usrlog2, on the later line, comes
            // first.
            Assert.Equal("usrlog2", audit.DefaultView[0]["UserID"]);

            var exceptions = logs.GetUserExceptions("usrlog", DateTime.Today, true);
            Assert.Same(logs.ExceptionTable(null), exceptions);
            // The comma before the milliseconds becomes a dot and the comma in the message a
            // space, giving two spaces; the second and fifth fields are dropped.
            Assert.Equal(new[] { "2024-05-06 10:00:00.250", "ERROR", "TelsaVio.X", "Boom  bad" }, exceptions.Rows.Cast<DataRow>().Single(r => r["Class"].ToString() == "TelsaVio.X").ItemArray);
            // The seven-field line is not loaded.
            Assert.DoesNotContain(exceptions.Rows.Cast<DataRow>(), r => r["Class"].ToString() == "X");
            // A missing file gives back a message starting Failed to read the file instead of
            // throwing.
            Assert.StartsWith("Failed to read the file", logs.ReadFile(Path.Combine(Host.Folder, "logs", "none.log")));
        }

        [Fact]
        public void QueriesAreSortedAndPagedByColumnName()
        {
            // Each entry is userid|username, and the names run in a different order from the IDs
            // so every sort can be told apart.
            foreach (var u in new[] { "usrsortb|Bea", "usrsorta|Cal", "usrsortc|Abe" })
                UserData.User(u.Split('|')[0], null, u.Split('|')[1]);
            using (var ctx = Host.Ctx())
            {
                var users = new UsersRepository(ctx).GetAll().Where(u => u.USERID.StartsWith("usrsort"));
                Assert.Equal(new[] { "Cal", "Bea", "Abe" }, users.OrderBySQLSyntax("USERNAME DESC").Select(u => u.USERNAME));
                // DESC is matched in capitals only, so lowercase desc sorts ascending.
                Assert.Equal(new[] { "Abe", "Bea", "Cal" }, users.OrderBySQLSyntax("USERNAME desc").Select(u => u.USERNAME));
                Assert.Equal(new[] { "usrsorta", "usrsortb", "usrsortc" }, users.OrderBySQLSyntax("USERID").Select(u => u.USERID));
                // Skipping one and taking one of the names in ascending order gives the middle
                // name, Bea.
                var page = users.OrderBySQLSyntax("USERNAME").SkipExtension(1).TakeExtension(1);
                // ToArrayExtension returns untyped items, hence the Cast.
                Assert.Equal(new[] { "Bea" }, page.ToArrayExtension().Cast<HR_SECURE_BASIC>().Select(u => u.USERNAME));
                Assert.Equal(1, page.CountExtension());
                Assert.Equal(3, users.CountExtension());
                // An unknown column name throws ArgumentException.
                Assert.Throws<ArgumentException>(() => users.OrderBySQLSyntax("NOSUCH"));
            }
        }
    }
}
