/*
 * Integration tests for three attendance-side features: on-call hours and pay by weekday with
 * holidays per province, machine-number maintenance with and without immediate commit, and the
 * SMTP settings exposed through VC. Each repository gets its own context from
 * INFOHRDBDataContext.CreateContext inside a using block, so a new repository reads only what was
 * actually submitted. Repositories built with true as the last argument save each add, update or
 * delete at once; with false, changes wait for SubmitChanges.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    public class AttOnCallTests
    {
        public AttOnCallTests() { Host.SignIn("att7", 8500); }

        [Fact]
        public void OnCallHoursAndPayFollowTheWeekdayOrAHolidayAndAreMaintained()
        {
            // monday is the holiday date added below and tuesday the day after it.
            DateTime monday = new DateTime(2088, 7, 5), tuesday = monday.AddDays(1);
            // 8500 is in province A8, which the holiday row names; 8501 is in B8, which it does
            // not.
            AttData.Employee(8500, "Call", prov: "A8");
            AttData.Employee(8501, "Other", prov: "B8");
            using (var hr = new HolidayRepository(INFOHRDBDataContext.CreateContext(), "", "8500", "8500", "att7", true))
                hr.AddHoliday(new HR_HOLIDAY { HL_COMPO = "001", HL_DATE = monday, HL_NAME = "Summer day", HL_STATE = "A8" });
            int id;
            using (var oc = new OnCallRepository(INFOHRDBDataContext.CreateContext(), "", "8500", "8500", "att7", true))
            {
                // Rates are set for two slots only: suffix 2 with 8 hours and pay 2, suffix 3 with
                // 16 hours and pay 3.
                var h = new HR_ONCALL_HOUR { CH_COMPNO = "001", CH_OCHRS2 = 8, CH_HRS2 = 2, CH_OCHRS3 = 16, CH_HRS3 = 3 };
                oc.AddMachine(h);
                id = h.CH_ID;
            }
            using (var oc = new OnCallRepository(INFOHRDBDataContext.CreateContext()))
            {
                Assert.Equal(id, oc.GetOnCallHours().CH_ID);
                // tuesday reads the suffix 3 pair and monday, for 8501, the suffix 2 pair; on
                // 8500's holiday a separate pair, 14.5 and 4, comes back.
                Assert.Equal(new[] { 16.0, 3 }, oc.GetNumOnCallHoursAndPay(tuesday, 8500));
                Assert.Equal(new[] { 14.5, 4 }, oc.GetNumOnCallHoursAndPay(monday, 8500));          // holiday
                Assert.Equal(new[] { 8.0, 2 }, oc.GetNumOnCallHoursAndPay(monday, 8501));            // not this employee's holiday
                Assert.Equal(new[] { 0.0, 0 }, oc.GetNumOnCallHoursAndPay(tuesday.AddDays(4), 8501)); // a day with no rates
            }
            using (var oc = new OnCallRepository(INFOHRDBDataContext.CreateContext(), "", "8500", "8500", "att7", true))
            {
                var h = oc.GetOnCallHours(id);
                h.CH_OCHRS3 = 12;
                oc.UpdateMachine(h);
                // Read through another repository, so the update was saved.
                Assert.Equal(12m, new OnCallRepository(INFOHRDBDataContext.CreateContext()).GetAllOnCallHours().Single(x => x.CH_ID == id).CH_OCHRS3);
                oc.DeleteMachine(id);
            }
            Assert.Empty(new OnCallRepository(INFOHRDBDataContext.CreateContext()).GetAllOnCallHours().Where(x => x.CH_ID == id));
        }
    }

    public class AttMachineTests
    {
        public AttMachineTests() { Host.SignIn("att8", 8600); }

        /// <summary>
        /// Builds a machine repository for att8 on a new context; commit decides whether each
        /// change is saved at once.
        /// </summary>
        static MachineRepository Page(bool commit = true) => new MachineRepository(INFOHRDBDataContext.CreateContext(), "", "8600", "8600", "att8", commit);

        [Fact]
        public void MachinesAreAddedFoundUpdatedAndDeleted()
        {
            using (var m = Page())
            {
                m.AddMachine(new HR_MACHINE_NUM { COMPNO = "001", MACHINE_NUM = "8701", DESCRIPTION = "Zz grader", RATE = 55 });
                m.AddMachine(new HR_MACHINE_NUM { COMPNO = "001", MACHINE_NUM = "8702", DESCRIPTION = "Zz dozer", RATE = 70 });
            }
            using (var m = Page())
            {
                // Only the two test machines are compared, and GetMachines returns 8702 (Zz dozer)
                // before 8701 (Zz grader).
                Assert.Equal(new[] { "8702", "8701" }, m.GetMachines().Where(x => x.MACHINE_NUM.StartsWith("870")).Select(x => x.MACHINE_NUM));
                // IsMachine takes the number as text, while GetMachine takes an int.
                Assert.True(m.IsMachine("8702"));
                Assert.False(m.IsMachine("8709"));
                var g = m.GetMachine(8701);
                g.RATE = 60;
                m.UpdateMachine(g);
            }
            using (var m = Page())
            {
                Assert.Equal(60m, m.GetMachine(8701).RATE);
                m.DeleteMachine(8702);
            }
            using (var m = Page())
            {
                Assert.False(m.IsMachine("8702"));
                // A deleted number makes GetMachine throw PrimaryKeyNotFoundException instead of
                // giving null.
                Assert.Throws<PrimaryKeyNotFoundException>(() => m.GetMachine(8702));
            }
        }

        [Fact]
        public void WithoutCommitTheChangeWaitsForTheCallersSubmit()
        {
            using (var m = Page(false))
            {
                m.AddMachine(new HR_MACHINE_NUM { COMPNO = "001", MACHINE_NUM = "8711", DESCRIPTION = "Zz roller" });
                // A second repository on its own context does not see the unsaved row until
                // SubmitChanges runs.
                Assert.False(Page().IsMachine("8711"));
                m.SubmitChanges();
            }
            Assert.True(Page().IsMachine("8711"));
        }
    }

    public class AttMailTests
    {
        /// <summary>
        /// Signing in returns the HttpContext, kept here to read and set session values.
        /// </summary>
        readonly System.Web.HttpContext ctx = Host.SignIn("att9", 8800);

        [Fact]
        public void MailServerSettingsComeFromTheSiteSettingsUnlessTheSessionUsesGmail()
        {
            // Without the session flag the server, port, SSL, login and override values come from
            // the site settings.
            Assert.Equal(("mail.example.test", "2525", true, "essmailer", "mailpass", "1"),
                (VC.SMTP_SERVER, VC.SMTP_SERVER_PORT, VC.SMTP_SSL, VC.SMTP_USERID, VC.SMTP_USERPASS, VC.OVER_RIDE_INFOHR_SMTP));
            Assert.Equal(false, ctx.Session["UseGmail"]);

            // Setting UseGmail switches server, port and SSL to Gmail's SMTP values.
            ctx.Session["UseGmail"] = true;
            Assert.Equal(("smtp.gmail.com", "587", true), (VC.SMTP_SERVER, VC.SMTP_SERVER_PORT, VC.SMTP_SSL));
        }
    }
}
