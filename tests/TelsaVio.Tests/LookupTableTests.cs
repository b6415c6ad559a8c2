/*
 * Integration tests that run the lookup-style repositories against a live database through the
 * Host helper: code-table reasons, follow-ups filtered by per-user reason security, per-user
 * settings, the company row, employee photos and stored messages. Most tests first delete their
 * own rows by a reserved key prefix or employee-number range, so they can rerun against the shared
 * database without meeting rows from an earlier run. Changes are usually made through one context
 * and read back through a fresh one from Host.Ctx(), which tells what reached the database apart
 * from what the first context only tracks in memory. The constructor signs in again before every
 * test, since xUnit builds a new instance for each test method.
 */
using System;
using System.Data.Linq;
using System.Linq;
using System.Web;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    public class LookupTableTests
    {
        public LookupTableTests() { Host.SignIn("usradmin", 11000); }

        [Fact]
        public void CodeTablesHoldTheReasons()
        {
            // Removes every HRTABL row whose key starts with U1R, whatever its table, so both the
            // ADRE reason and the U1TB rows below start fresh.
            Host.Sql("DELETE FROM HRTABL WHERE TB_KEY LIKE {0}", "U1R%");
            MasterTRepository.AddAttReason("U1RSICK", "U1 SICK DAY", "usradmin", true);
            // A second add with the same key leaves the first row as it was: the description read
            // back below is still U1 SICK DAY, not U1 OTHER.
            MasterTRepository.AddAttReason("U1RSICK", "U1 OTHER", "usradmin");
            using (var ctx = Host.Ctx())
            {
                // Built with false as the last argument, this repository only queues AddReason,
                // UpdateMachine and DeleteReason until SubmitChanges runs or Commit is turned on.
                var repo = new MasterTRepository(ctx, "1", "11000", "11000", "usradmin", false);
                var sick = repo.GetReason("U1RSICK", "ADRE");
                Assert.Equal("U1 SICK DAY", sick.TB_DESC);
                Assert.True(sick.TB_ABSENCE.Value);
                Assert.True(sick.IsActive);
                Assert.Equal("U1 SICK DAY", sick.ReasonDescription);
                // GetReason matches key and table name together, so the ADRE key looked up in
                // table U1TB gives null.
                Assert.Null(repo.GetReason("U1RSICK", "U1TB"));
                repo.AddReason(new HRTABL { TB_NAME = "U1TB", TB_KEY = "U1RB", TB_DESC = "U1 B" });
                repo.AddReason(new HRTABL { TB_NAME = "U1TB", TB_KEY = "U1RA", TB_DESC = "U1 A" });
                // A new context reads the database, which does not hold the two queued rows yet.
                Assert.Empty(new Util(Host.Ctx()).GetTable("U1TB"));
                repo.SubmitChanges();
                Assert.Equal(new[] { "U1RA", "U1RB" }, new Util(Host.Ctx()).GetTable("U1TB").Select(t => t.TB_KEY).OrderBy(k => k));
                // GetReasons spans both ADRE and U1TB, and the sequence check pins the order U1 A,
                // U1 B, U1 SICK DAY.
                Assert.Equal(new[] { "U1 A", "U1 B", "U1 SICK DAY" }, repo.GetReasons().Where(t => t.TB_KEY.StartsWith("U1R")).Select(t => t.TB_DESC));
                // The attendance list holds the ADRE reason but not the U1TB one.
                Assert.Contains(repo.GetAttendanceReasons(), t => t.TB_KEY == "U1RSICK");
                Assert.DoesNotContain(repo.GetAttendanceReasons(), t => t.TB_KEY == "U1RA");
                // IsReason matches on the description, not the key: U1 A is found and U1RA is not,
                // while IsAttendanceReason below matches the key.
                Assert.True(repo.IsReason("U1 A"));
                Assert.False(repo.IsReason("U1RA"));
                Assert.True(repo.IsAttendanceReason("U1RSICK"));
                Assert.False(repo.IsAttendanceReason("U1RA"));

                var b = repo.GetReason("U1RB", "U1TB");
                b.TB_DESC = "U1 BEE";
                repo.UpdateMachine(b);
                // Both this delete and the update before it are still only queued, so a new
                // context still counts two U1TB rows.
                repo.DeleteReason("U1RA", "U1TB");
                Assert.Equal(2, new Util(Host.Ctx()).GetTable("U1TB").Count);
                repo.Commit = true;
                // With Commit on, this update and the delete after it submit everything pending in
                // the context, the earlier U1RA delete included, which is why only U1 BEE is left
                // in U1TB.
                repo.UpdateMachine(b);
                repo.DeleteReason("U1RSICK", "ADRE");
            }
            Assert.Equal(new[] { "U1 BEE" }, new Util(Host.Ctx()).GetTable("U1TB").Select(t => t.TB_DESC));
            Assert.False(new MasterTRepository(Host.Ctx()).IsAttendanceReason("U1RSICK"));
            // A row with no description gives a null ReasonDescription.
            Assert.Null(new HRTABL { TB_NAME = "U1TB", TB_KEY = "NONE" }.ReasonDescription);
        }

        /// <summary>
        /// Builds a follow-up in table EFFR due the given number of days from today (negative means
        /// already past) and adds it; the returned entity carries the EF_FOLLOWUP_ID the assertions
        /// compare against.
        /// </summary>
        static HR_FOLLOW_UP FollowUp(FollowUPRepository repo, int empnbr, string reason, int days, bool done = false, string luser = "usrfup")
        {
            var f = new HR_FOLLOW_UP { EF_EMPNBR = empnbr, EF_FREAS = reason, EF_FREAS_TABL = "EFFR", EF_FDATE = DateTime.Today.AddDays(days), EF_COMPLETED = done, EF_LUSER = luser };
            repo.AddFollowUp(f);
            return f;
        }

        [Fact]
        public void FollowUpsShowWhatTheUserMayReadAndWhatIsDue()
        {
            Host.Sql("DELETE FROM HR_FOLLOW_UP WHERE EF_EMPNBR BETWEEN 11140 AND 11149");
            Host.Sql("DELETE FROM HR_SECURE_FOLLOW_UP WHERE USERID = 'usrfup'");
            // Each entry is code,readable,maintainable for usrfup: UF1 both, UF2 readable only,
            // UF3 maintainable only; UF9 gets no row at all.
            foreach (var c in new[] { "UF1,1,1", "UF2,1,0", "UF3,0,1" })
            {
                var p = c.Split(',');
                Host.Sql("INSERT INTO HR_SECURE_FOLLOW_UP (USERID, CODENAME, ACCESSABLE, MAINTAINABLE) VALUES ('usrfup', {0}, {1}, {2})", p[0], p[1] == "1", p[2] == "1");
            }
            UserData.Emp(11140, "Folk", dept: "U17");
            UserData.Emp(11141, "Able", dept: "U17");
            using (var ctx = Host.Ctx())
            {
                var repo = new FollowUPRepository(ctx);
                // Employee 11140 gets UF1 due in 2 days, a completed UF1 from 30 days ago, UF2 in
                // 10 and UF3 in 1; 11141 gets UF1 in 1, entered by usrother.
                var soon = FollowUp(repo, 11140, "UF1", 2);
                FollowUp(repo, 11140, "UF1", -30, done: true);
                FollowUp(repo, 11140, "UF2", 10);
                FollowUp(repo, 11140, "UF3", 1);
                FollowUp(repo, 11141, "UF1", 1, luser: "usrother");

                // GetFollowUPs lists the employee's follow-ups latest due date first, completed
                // ones included, and leaves out UF3, which usrfup may not read: days 10, 2, -30.
                Assert.Equal(new[] { 10, 2, -30 }, repo.GetFollowUPs("1", "usrfup", "11140").Select(f => (f.EF_FDATE.Value - DateTime.Today).Days));
                // Fixes the company, user, employee and the department U17 security clause, varies
                // only days, search field, search text and the mine, ebased and viewOwn flags, and
                // returns the IDs in the order given.
                Func<int, string, string, bool, bool, bool, int[]> overview = (days, by, text, mine, ebased, viewOwn) =>
                    repo.GetFollowUpOverview("1", "usrfup", "11140", mine, "ED_DEPTNO = 'U17'", days, by, text, ebased, "11140", viewOwn).Select(f => f.EF_FOLLOWUP_ID).ToArray();
                // With zero days two open, readable follow-ups come back: 11141's, due in one day,
                // as due[0] and soon, due in two, as due[1]; the UF2 one due in ten needs the
                // 15-day window, and the completed and UF3 rows show in none of these calls.
                var due = overview(0, "", "", false, false, true);
                Assert.Equal(2, due.Length);
                Assert.Equal(soon.EF_FOLLOWUP_ID, due[1]);
                Assert.Equal(3, overview(15, "", "", false, false, true).Length);
                // ebased keeps only 11140's follow-up, viewOwn false drops 11140's and keeps
                // 11141's, and mine drops the one entered by usrother.
                Assert.Equal(new[] { soon.EF_FOLLOWUP_ID }, overview(5, "", "", false, true, true));
                Assert.Equal(new[] { due[0] }, overview(5, "", "", false, false, false));
                Assert.Equal(new[] { soon.EF_FOLLOWUP_ID }, overview(5, "", "", true, false, true));
                // Search fields: Surname with Fo finds Folk, Empnbr takes an employee number,
                // Reason a code fragment matching both UF1 rows, effdate a due date in short date
                // form, which finds soon even with a one-day window.
                Assert.Equal(new[] { soon.EF_FOLLOWUP_ID }, overview(5, "Surname", "Fo", false, false, true));
                Assert.Equal(new[] { due[0] }, overview(5, "Empnbr", "11141", false, false, true));
                Assert.Equal(2, overview(5, "Reason", "UF", false, false, true).Length);
                Assert.Equal(new[] { soon.EF_FOLLOWUP_ID }, overview(1, "effdate", DateTime.Today.AddDays(2).ToString("d"), false, false, true));

                // Maintain access follows the MAINTAINABLE column: UF2 is readable but not
                // maintainable, and UF9 has no row at all.
                Assert.True(repo.HasMaintainAccess("1", "usrfup", "UF1"));
                Assert.False(repo.HasMaintainAccess("1", "usrfup", "UF2"));
                Assert.False(repo.HasMaintainAccess("1", "usrfup", "UF9"));

                // Completing soon removes it from the overview, leaving only 11141's.
                soon.EF_COMPLETED = true;
                repo.UpdateFollowUp(soon);
                Assert.Single(overview(5, "", "", false, false, true));
                repo.DeleteFollowUp(soon.EF_FOLLOWUP_ID);
                // Deleting soon leaves the UF2 row and the completed UF1 row; UF3 stays hidden.
                Assert.Equal(2, repo.GetFollowUPs("1", "usrfup", "11140").Count);
            }
        }

        [Fact]
        public void UserSettingsAreAddedThenUpdatedInPlace()
        {
            Host.Sql("DELETE FROM HR_SETTINGS WHERE HS_USER = 'usrset'");
            Assert.Null(SettingsRepository.GetUserSetting("usrset", "Grid"));
            // The second add for Grid updates the existing row instead of inserting one, so 25 is
            // read back and usrset ends up with two settings, not three.
            SettingsRepository.AddSetting("usrset", "Grid", "10");
            SettingsRepository.AddSetting("usrset", "Grid", "25");
            SettingsRepository.AddSetting("usrset", "Theme", "dark");
            Assert.Equal("25", SettingsRepository.GetUserSetting("usrset", "Grid"));
            using (var ctx = Host.Ctx())
            {
                var repo = new SettingsRepository(ctx, "1", "usrset", "11000", "11000");
                Assert.Equal(2, repo.GetSettingsByUser("usrset").Count);
                Assert.Equal("dark", repo.GetSettingByUserAndFunction("usrset", "Theme"));
                Assert.Null(repo.GetSettingByUserAndFunction("usrset", "None"));
                // Find returns the entity itself for editing, or null when the user has no setting
                // for that function.
                var theme = repo.FindSettingByUserAndFunction("usrset", "Theme");
                Assert.Null(repo.FindSettingByUserAndFunction("usrset", "None"));
                theme.HS_FUNCORSCREEN_VALUE = "light";
                repo.UpdateSetting(theme);
                // The static reader sees light, so UpdateSetting saved the change to the database.
                Assert.Equal("light", SettingsRepository.GetUserSetting("usrset", "Theme"));
                repo.DeleteSetting(theme.HS_ID);
            }
            Assert.Null(SettingsRepository.GetUserSetting("usrset", "Theme"));
        }

        [Fact]
        public void TheCompanyNameIsTheFirstCompanyRowsAndIsCached()
        {
            using (var ctx = Host.Ctx())
            {
                // other tests share the company table: all of this is rolled back
                ctx.Connection.Open();
                ctx.Transaction = ctx.Connection.BeginTransaction();
                var repo = new ParcoRepository(ctx, "1", "usradmin", "11000", "11000");
                // The table is emptied inside the transaction, so this test alone decides which
                // company row comes first.
                ctx.ExecuteCommand("DELETE FROM HRPARCO");
                Assert.Null(repo.GetParco());
                // With no row GetParco is null and GetCompanyName falls back to fixed text.
                Assert.Equal("No Company Name Found", repo.GetCompanyName());
                var mine = new HRParco { PC_CO = "U11", PC_NAME = "U11 Widgets", PC_ENTOUT = "H", PC_ENTOUTS = "H" };
                // AddEmail, UpdateEmail and DeleteEmail act on the company row itself; the raw
                // queries run inside the same transaction and so see these changes.
                repo.AddEmail(mine);
                Assert.Equal("U11 Widgets", repo.GetCompanyName());
                mine.PC_NAME = "U11 Gadgets";
                repo.UpdateEmail(mine);
                Assert.Equal("U11 Gadgets", ctx.ExecuteQuery<string>("SELECT PC_NAME FROM HRPARCO").Single());
                repo.DeleteEmail(mine.PC_ID);
                Assert.Equal(0, ctx.ExecuteQuery<int>("SELECT COUNT(*) FROM HRPARCO").Single());
                ctx.Transaction.Rollback();
            }
            // GetTheCompanyName is static and returns the CompanyName cache entry when one is
            // present; the entry is removed afterwards so it does not carry into other tests.
            HttpRuntime.Cache.Insert("CompanyName", "U11 Cached");
            Assert.Equal("U11 Cached", ParcoRepository.GetTheCompanyName());
            HttpRuntime.Cache.Remove("CompanyName");
        }

        [Fact]
        public void PhotosAreFoundByEmployeeAndByUser()
        {
            Host.Sql("DELETE FROM HR_PHOTO WHERE PT_EMPNBR BETWEEN 11160 AND 11169");
            // usrphoto maps to employee 11160, which gets a photo, and usrnopic to 11161, which
            // gets none; usrnobody has no user row.
            UserData.User("usrphoto", 11160);
            UserData.User("usrnopic", 11161);
            using (var ctx = Host.Ctx())
            {
                var repo = new PhotoRespository(ctx);
                var p = new HR_PHOTO { PT_EMPNBR = 11160, PT_PHOTO = new Binary(new byte[] { 1, 2, 255 }) };
                repo.AddPhoto(p);
                // Employee 11162 gets a row with no image bytes.
                repo.AddPhoto(new HR_PHOTO { PT_EMPNBR = 11162 });
                Assert.Equal(11160, repo.GetPhoto(p.PT_ID).PT_EMPNBR);
                // The company, user and employee lookup returns only the bytes, and null both when
                // the row has no bytes (11162) and when there is no row (11169).
                Assert.Equal(new byte[] { 1, 2, 255 }, repo.GetPhoto("1", "usrphoto", 11160));
                Assert.Null(repo.GetPhoto("1", "usrphoto", 11162));
                Assert.Null(repo.GetPhoto("1", "usrphoto", 11169));
                Assert.Equal(new byte[] { 1, 2, 255 }, repo.GetPhotoByUserID("1", "usrphoto"));
                Assert.Null(repo.GetPhotoByUserID("1", "usrnopic"));
                // A user with no row throws InvalidOperationException instead of giving null.
                Assert.Throws<InvalidOperationException>(() => repo.GetPhotoByUserID("1", "usrnobody"));
                // GetPhotos loads the company's photos, and the list overload of GetPhoto picks
                // one by employee number from that list.
                var all = repo.GetPhotos("1");
                Assert.Equal(new byte[] { 1, 2, 255 }, repo.GetPhoto(all, 11160));
                Assert.Null(repo.GetPhoto(all, 11162));

                p.PT_PHOTO = new Binary(new byte[] { 9 });
                repo.UpdatePhoto(p);
                // Read back through a new context, so the update reached the database.
                Assert.Equal(new byte[] { 9 }, new PhotoRespository(Host.Ctx()).GetPhoto("1", "usrphoto", 11160));
                repo.DeletePhoto(p.PT_ID);
                Assert.Null(new PhotoRespository(Host.Ctx()).GetPhoto("1", "usrphoto", 11160));
            }
        }

        [Fact]
        public void StoredMessagesAreFoundBySenderEmployeeAndReference()
        {
            Host.Sql("DELETE FROM HR_MESSAGE WHERE EM_EMPNBR BETWEEN 11170 AND 11179 OR EM_LUSER = 'usrmsg'");
            using (var ctx = Host.Ctx())
            {
                // The repository is bound to user usrmsg and employee 11170, which
                // GetMessageByUser and GetMessageByEmpNbr filter on; the second message differs in
                // both and shares only the reference number.
                var repo = new MessageRepository(ctx, "1", "usrmsg", "11170", "11000");
                var m = new HR_MESSAGE { EM_FROM = "a@u11.test", EM_TO_ADDRESS_LIST = "b@u11.test", EM_EMPNBR = 11170, EM_SUPEREMPNBR = 11171, EM_SOURCE = "REQ",
                    EM_REFENO = 1117001, EM_SUBJECT = "Hi", EM_MESSAGE = "Body", EM_LUSER = "usrmsg", EM_LDATE = new DateTime(2024, 5, 6), EM_LTIME = "10:00" };
                repo.AddMessage(m);
                repo.AddMessage(new HR_MESSAGE { EM_EMPNBR = 11172, EM_REFENO = 1117001, EM_LUSER = "usrmsg2" });
                Assert.Equal(new[] { m.EM_ID }, repo.GetMessageByUser().Select(x => x.EM_ID));
                Assert.Equal(new[] { m.EM_ID }, repo.GetMessageByEmpNbr().Select(x => x.EM_ID));
                Assert.Equal(2, repo.GetMessageByRefeNo(1117001).Count);
                Assert.Empty(repo.GetMessageByRefeNo(1117999));
                // EntireMessage joins the fields with <br>; the date after at is not pinned down
                // here, so only the text before it and the trailing time are checked.
                Assert.StartsWith("From: a@u11.test<br>To Address List : b@u11.test<br>CC List : <br>Employee Number: 11170 Supervisor Employee Number 11171<br>"
                    + "Source of Email REQ Message RefeNo: 1117001<br>Email Subject: Hi<br>Message: Body<br>Initiated By: usrmsg at ", m.EntireMessage);
                Assert.EndsWith(" 10:00", m.EntireMessage);
                // Unset fields print as empty text, and EM_FROM is HTML-encoded.
                Assert.EndsWith("<br>Initiated By:  at  ", new HR_MESSAGE { EM_FROM = "x" }.EntireMessage);
                Assert.StartsWith("From: &lt;b&gt;x&lt;/b&gt;<br>", new HR_MESSAGE { EM_FROM = "<b>x</b>" }.EntireMessage);

                m.EM_SUBJECT = "Changed";
                repo.UpdateMessage(m);
                Assert.Equal("Changed", new MessageRepository(Host.Ctx()).GetMessageByRefeNo(1117001).Single(x => x.EM_ID == m.EM_ID).EM_SUBJECT);
                repo.DeleteMessage(m.EM_ID);
                // Deleting one message leaves the other with the same reference number.
                Assert.Single(repo.GetMessageByRefeNo(1117001));
            }
        }
    }
}
