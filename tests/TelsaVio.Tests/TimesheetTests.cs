/*
 * Tests timesheet entry lookups, timesheet maintenance, pay-period hour totals and template
 * settings. Each test uses its own employee numbers (8200 to 8204), template numbers and reason
 * keys prefixed A8, which keeps each test's rows apart. Two helpers write reason and
 * template-reason rows, each submitting on its own context before the code under test reads them
 * through another. Period bounds come from AttTs.Pps and AttTs.Ppe.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using Xunit;

namespace TelsaVio.Tests
{
    public class AttTimesheetTests
    {
        static readonly DateTime D = new DateTime(2088, 3, 8);

        public AttTimesheetTests() { Host.SignIn("att4", 8200); }

        /// <summary>
        /// Adds a reason to table ADRE. Its flags go into TB_USR3 (emergency), TB_INDICATOR
        /// (incentive), TB_SEN (seniority) and TB_USR2 (points), and a timesheet update later
        /// copies them onto the row.
        /// </summary>
        static void Reason(string key, string desc, bool emergency = false, bool incentive = false, bool seniority = false, decimal? points = null)
        {
            using (var mt = new MasterTRepository(INFOHRDBDataContext.CreateContext()))
            {
                mt.AddReason(new HRTABL { TB_COMPNO = "001", TB_NAME = "ADRE", TB_KEY = key, TB_DESC = desc, TB_USR3 = emergency, TB_INDICATOR = incentive, TB_SEN = seniority, TB_USR2 = points });
                mt.SubmitChanges();
            }
        }

        /// <summary>
        /// Links a reason key to template tp in HR_COMP_PRIORITY with its display, punch in/out,
        /// repeat count and stat-holiday settings, each left null unless passed.
        /// </summary>
        static void TemplateReason(int tp, string key, bool display = true, bool? punch = null, int? repeat = null, bool? stat = null)
        {
            using (var t = new TSTemplateRepository(INFOHRDBDataContext.CreateContext()))
            {
                t.InsertOnSubmit(new HR_COMP_PRIORITY { COMPNO = "001", TB_NAME = "ADRE", TB_KEY = key, TP_TEMPLATE = tp, TP_DISPLAY = display, TP_PUNCHINOUT = punch, REPEAT = repeat, TP_STATHLDY = stat });
                t.SubmitChanges();
            }
        }

        [Fact]
        public void EntryLookupsGiveTheTemplatesReasonsAccountsDepartmentsAndRepeats()
        {
            Reason("A8T1", "Zeta punch"); Reason("A8T2", "Alpha hours"); Reason("A8T3", "Hidden");
            // A8T1 punches and has 3 repeats, A8T2 does not punch, and A8T3 is hidden; the three
            // reason lists below differ by these settings.
            TemplateReason(8201, "A8T1", punch: true, repeat: 3); TemplateReason(8201, "A8T2", punch: false); TemplateReason(8201, "A8T3", display: false);
            Host.Sql("INSERT INTO HRTABL (TB_COMPNO, TB_NAME, TB_KEY, TB_DESC, TB_INDICATOR, TB_SEN) VALUES ({0}, {1}, {2}, {3}, {4}, {5})", "001", "A8TB", "K1", "One", false, false);
            Host.Sql("INSERT INTO HR_PROJECT_CODE (COMPNO, PROJECT_CODE, DESCRIPTION, SPLIT) VALUES ({0}, {1}, {2}, {3})", "001", "A8P2", "Roads", false);
            Host.Sql("INSERT INTO HRDEPT (DF_CO, DF_NBR, DF_NAME) VALUES ({0}, {1}, {2})", "001", "A8D1", "Works");
            Host.Sql("INSERT INTO HRGL (GL_NO, GL_DESCR) VALUES ({0}, {1})", "A8-100", "Road repair");
            Host.Sql("INSERT INTO HRGL (GL_NO, GL_DESCR) VALUES ({0}, {1})", "A8-200", "Snow");
            Host.Sql("INSERT INTO HR_DEPTGL_MATRIX (DG_DEPTNO, DG_GLNO) VALUES ({0}, {1})", "A8D1", "A8-200");
            Host.Sql("INSERT INTO HR_DEPTGL_MATRIX (DG_DEPTNO, DG_GLNO) VALUES ({0}, {1})", "A8D1", "A8-100");
            AttTs.Add(AttTs.Row(8200, D, "A8T1", 2, 8201));
            // Two identical A8T1 rows for 8200 on D; second holds the later row's id.
            int second = AttTs.Add(AttTs.Row(8200, D, "A8T1", 2, 8201));

            var p = new PunchInOut(INFOHRDBDataContext.CreateContext());
            Assert.Equal("One", p.GetTable("A8TB").Single().TB_DESC);
            Assert.Contains(p.GetAccounts(), a => a.PROJECT_CODE == "A8P2");
            Assert.Contains(p.GetDepartments(), d => d.DF_NBR == "A8D1" && d.DF_NAME == "Works");
            // DataTable.Select uses DataColumn expression syntax, where * is the LIKE wildcard, so
            // only the two A8- accounts match.
            var gl = p.GetGL().Select("GL_NO LIKE 'A8-*'");
            Assert.Equal(2, gl.Length);
            // The account description comes back in a column named DF_NAME.
            Assert.Equal("Road repair", gl.Single(r => (string)r["GL_NO"] == "A8-100")["DF_NAME"]);
            var bydept = p.GetGLByDepartmentRalteDor("A8D1");
            // By department the accounts come in column PROJECT_CODE in ascending order, though
            // A8-200 was linked first.
            Assert.Equal(new[] { "A8-100", "A8-200" }, bydept.Rows.Cast<System.Data.DataRow>().Select(r => (string)r["PROJECT_CODE"]));
            Assert.Equal("Snow", PunchInOut.GetGLByDepartmentRalteDorDesc("A8D1", "A8-200"));

            // Only A8T1, whose punch setting is true, comes back.
            Assert.Equal(new[] { "A8T1" }, p.GetTSTemplateReasons(8201).Select(r => r.TB_KEY));
            // "Alpha hours" sorts before "Zeta punch", and the hidden A8T3 is left out.
            Assert.Equal(new[] { "A8T2", "A8T1" }, p.GetTemplateReasons(8201).Select(r => r.TB_KEY));      // by description
            // Only A8T2, with punch false, comes back; A8T3 is hidden and has no punch value.
            Assert.Equal(new[] { "A8T2" }, p.GetTemplateReasonsForST(8201).Select(r => r.TB_KEY));
            Assert.Equal(3, p.GetNumberOfRepeats(8201, "A8T1"));
            // A8T2 has no repeat count set, which reads as 0.
            Assert.Equal(0, p.GetNumberOfRepeats(8201, "A8T2"));
            // Two A8T1 rows already exist for 8200 on D, so the next repeat is number 3.
            Assert.Equal(3, p.GetNextRepeatNumber(8200, 8201, D, "A8T1"));
            Assert.Equal(1, p.GetCountByReasonAndDate(8200, 8201, D, "A8T1", second));
        }

        [Fact]
        public void TimesheetRecordsAreAddedFoundUpdatedAndDeleted()
        {
            Reason("A8T4", "Call-in", emergency: true, incentive: true, seniority: true, points: 2.6m);
            int a = AttTs.Add(AttTs.Row(8202, D, "A8T5", 8, 8201));
            var b = AttTs.Row(8202, D.AddDays(1), "A8T5", 8, 8201); b.AD_SURNAME = "Able";
            AttTs.Add(b);
            AttTs.Add(AttTs.Row(8202, D.AddDays(2), "A8T5", 9999, 8201));                               // a marker row, not hours
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var tr = new TimesheetRepository(ctx);
                // Two of the three rows count, and the 9999-hour marker is not among them. The
                // same query with 6 in place of 5 finds nothing.
                Assert.Equal(2, tr.GetTimesheet("", "", 8202, AttTs.Pps, AttTs.Ppe, 5, 8201).Count);
                Assert.Empty(tr.GetTimesheet("", "", 8202, AttTs.Pps, AttTs.Ppe, 6, 8201));
                // The where-clause text returns all three rows, the marker included, with Able's
                // row last.
                Assert.Equal(new[] { "Able", null, null }, tr.GetTimesheets("", "", "AD_EMPNBR = 8202").Select(t => t.AD_SURNAME).Reverse());
                Assert.True(tr.CheckTimesheet(a));

                // A new object with only id, reason and hours is enough to update the stored row.
                tr.UpdateTimesheet(new HR_TIMESHEET { AD_ATT_ID = a, AD_REASON = "A8T4", AD_HRS = 6 });
            }
            using (var ctx = INFOHRDBDataContext.CreateContext())
            {
                var tr = new TimesheetRepository(ctx);
                var t = tr.GetById(a);
                Assert.Equal(("A8T4", 6m, 6m), (t.AD_REASON, t.AD_HRS.Value, t.AD_HRS_REQ.Value));
                // The flags come from reason A8T4's table row, and its 2.6 points are stored as 3.
                Assert.Equal((true, true, true, 3m), (t.AD_EMELEA.Value, t.AD_INDICATOR, t.AD_SEN, t.AD_POINT.Value));
                tr.DeleteTimesheet(a);
                Assert.Throws<PrimaryKeyNotFoundException>(() => tr.CheckTimesheet(a));
                // With a gone, the period delete removes only b, the 8-hour row, and returns 1;
                // the marker stays, as the next line shows.
                Assert.Equal(1, tr.DeleteTimesheet(8202, AttTs.Pps, AttTs.Ppe, 5, 8201));
                var marker = new TimesheetRepository(INFOHRDBDataContext.CreateContext()).GetTimesheets("", "", "AD_EMPNBR = 8202").Single();
                tr.DeleteTimesheet(marker);                                                              // detached: attached, then deleted
                Assert.Empty(tr.GetTimesheets("", "", "AD_EMPNBR = 8202"));
            }
        }

        [Fact]
        public void HourTotalsOfThePeriodCountUnapprovedHoursByReasonAndDay()
        {
            TemplateReason(8203, "A8T6");
            AttTs.Add(AttTs.Row(8204, D, "A8T6", 8, 8203));
            var appr = AttTs.Row(8204, D.AddDays(1), "A8T6", 7, 8203); appr.AD_APPROVED = "APPROVED";
            AttTs.Add(appr);
            // self keeps the id of the unapproved 2-hour A8T6 row on the day after D.
            int self = AttTs.Add(AttTs.Row(8204, D.AddDays(1), "A8T6", 2, 8203));
            AttTs.Add(AttTs.Row(8204, D, "OT15", 5, 8203));
            AttTs.Add(AttTs.Row(8204, D, "CTX", 1.5m, 8203));
            AttTs.Add(AttTs.Row(8204, D, "A8T6", 9999, 8203));
            // Of these, only the first counts toward the totals: the TSAP row came from a
            // timesheet, and A8T7 is not a reason of template 8203.
            AttData.Add(AttData.Att(8204, D.AddDays(2), "A8T6", 4, "TM"), AttData.Att(8204, D.AddDays(2), "A8T6", 3, "TSAP"),
                AttData.Att(8204, D.AddDays(2), "A8T7", 1, "TM"));

            // timesheet 8+7+2+5+1.5, attendance of the template's reasons not sent from a timesheet 4
            Assert.Equal(27.5, TimesheetRepository.GetSumOfPayperiod(8204, "", AttTs.Pps, AttTs.Ppe, 5, 8203, "att4", "", ""));
            // The quoted reason list leaves those reasons out: 27.5 less A8T6's 8+7+2 and its
            // attendance 4 gives 6.5, the OT15 and CTX hours.
            Assert.Equal(6.5, TimesheetRepository.GetSumOfPayperiod(8204, "'A8T6'", AttTs.Pps, AttTs.Ppe, 5, 8203, "att4", "", ""));
            using (var tr = new TimesheetRepository(INFOHRDBDataContext.CreateContext()))
            {
                // Only unapproved A8T6 rows count: 8 on D and 2 on the next day give 10, while the
                // approved 7 and the marker are left out.
                Assert.Equal(10, tr.TotalSavedHoursByReasonAndDay(8204, "A8T6", AttTs.Pps, AttTs.Ppe, 5, 8203, 0));
                // Passing self's id leaves its 2 hours out, so 10 less 2 is 8.
                Assert.Equal(8, tr.TotalSavedHoursByReasonAndDay(8204, "A8T6", AttTs.Pps, AttTs.Ppe, 5, 8203, self));
                Assert.Equal(2, tr.TotalSavedHoursOfOneDateByReasonAndDay(8204, "A8T6", AttTs.Pps, AttTs.Ppe, 5, 8203, 0, D.AddDays(1)));
                // 3.5 is the 5 OT15 hours less the 1.5 CTX hours.
                Assert.Equal(3.5, tr.TotalSavedHoursOTCTBalance(8204, AttTs.Pps, AttTs.Ppe, 5, 8203, 0));
            }
        }

        [Fact]
        public void TemplatesAreMaintainedAndTheirReasonSettingsRead()
        {
            using (var tr = new TemplateRepository(INFOHRDBDataContext.CreateContext()))
            {
                tr.AddTemplate(new HR_TEMPLATE { TP_ID = 8210, TP_NAME = "Crew", TP_SHOW_WEEKEND = true });
                tr.AddTemplate(new HR_TEMPLATE { TP_ID = 8211, TP_NAME = "Office" });
                var t = tr.GetTemplateByID(8211);
                t.TP_NAME = "Office 2";
                tr.UpdateTemplate(t);
            }
            using (var tr = new TemplateRepository(INFOHRDBDataContext.CreateContext()))
            {
                Assert.Equal("Office 2", tr.GetTemplateByID(8211).TP_NAME);
                Assert.Contains(tr.GetTemplates(), x => x.TP_ID == 8210);
                tr.DeleteTemplate(8211);
            }
            // A missing template gives null here, where the key lookups of the other repositories
            // in these tests throw.
            Assert.Null(new TemplateRepository(INFOHRDBDataContext.CreateContext()).GetTemplateByID(8211));

            TemplateReason(8210, "A8T8", stat: true); TemplateReason(8210, "A8T9");
            using (var ts = new TSTemplateRepository(INFOHRDBDataContext.CreateContext()))
            {
                Assert.Equal(2, ts.GetTemplate(8210).Count);
                Assert.Equal("A8T8", ts.GetTemplateInfoByReason(8210, "A8T8").TB_KEY);
                Assert.Null(ts.GetTemplateInfoByReason(8210, "A8XX"));
                // This is true from template 8210's TP_SHOW_WEEKEND, though the reason row sets
                // nothing of the kind.
                Assert.True(ts.GetTemplateDetailedInfoByReason(8210, "A8T9").ShowWeekendTemplateLeve);
            }
            // A8T8 has TP_STATHLDY true; A8T9 left it null, which reads as false.
            Assert.True(TSTemplateRepository.IsStatDisabledForThisReason(8210, "A8T8"));
            Assert.False(TSTemplateRepository.IsStatDisabledForThisReason(8210, "A8T9"));
        }
    }
}
