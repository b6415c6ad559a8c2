/*
 * Tests the calendar events, the request audit trail, the calendar-invite tracking and how a
 * stored request shows, all on 2031 rows set up through RequestData. The constructor signs
 * supervisor 7000 in with a session filter naming employees 7060 and 7061. Team stores three
 * requests, approves one and cancels one. Each Event is built from the signed-in session, a where
 * clause and two flags. Judging by the event types the tests get back, the first flag reads the
 * work table and the second reads attendance; with both false the events come from the requests.
 * The asserts check the built events and the JSON the calendar page receives.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;
using System.Web;
using BRADEZADataAccess;
using Xunit;
using static TelsaVio.Tests.RequestData;

namespace TelsaVio.Tests
{
    /// <summary>The team calendar, the audit trail, the calendar invites and how a request shows (employees 7060–7069).</summary>
    public class RequestCalendarTests
    {
        /// <summary>
        /// With Monday at 2031-06-30 and the holiday on Tuesday, Wed, Thu and Fri are 2031-07-02 to
        /// 07-04.
        /// </summary>
        static readonly DateTime Wed = Monday.AddDays(2), Thu = Monday.AddDays(3), Fri = Monday.AddDays(4);
        /// <summary>
        /// Pasted after BETWEEN in the where clauses; it covers every day these tests use.
        /// </summary>
        const string July = "'2031-06-30' AND '2031-07-31'";

        /// <summary>Supervisor 7000 looking at the calendar of employees 7060 and 7061.</summary>
        static HttpContext SignIn()
        {
            var ctx = Host.SignIn("req7000", 7000);
            // The session filter names the employees whose events the calendar loads.
            ctx.Session["glbSeleEMP"] = "ED_EMPNBR IN (7060, 7061)";
            return ctx;
        }

        public RequestCalendarTests() { SignIn(); }

        /// <summary>a: 7060 VAC Wed–Thu from 8 AM to 4 PM, submitted; b: 7061 sick Fri, approved; a request of 7060 cancelled in full.</summary>
        static int[] Team()
        {
            Employee(7060);
            Employee(7061, "Other");
            var r = New(7060, Wed, Thu);
            r.VT_FTIME = "08:00 AM";
            r.VT_TTIME = "04:00 PM";
            // The third request, a week after Monday, is cancelled in full and so must never show;
            // ids keeps the order a, b, cancelled.
            int[] ids = { Submit(r), Submit(New(7061, Fri, Fri, "RQSICK")), Submit(New(7060, Monday.AddDays(7), Monday.AddDays(7))) };
            Approve(ids[1], 7000);
            using (var repo = Repo(7060)) repo.CancelRequest(ids[2]);
            return ids;
        }

        [Fact]
        public void EventsFromRequestsShowTheTeamsActiveRequests()
        {
            var ids = Team();
            using (var ev = new Event(Host.Ctx(), Serial, "req7000", "VT_FROM BETWEEN " + July, false, false))
            {
                var e = ev.AllEvents.OrderBy(x => x.EventID).ToList();
                // The cancelled request is left out, so only a and b come back.
                Assert.Equal(ids.Take(2), e.Select(x => x.EventID));
                // Request a, which has times, starts at 08:00 Wed and ends on Thu. It lasts 2
                // days, is all-day and is titled with name, reason code and status.
                Assert.Equal(new object[] { Wed.AddHours(8), Thu.Date, 2, true, "Req, Ann VAC SUBMITTED", "Request", false },
                    new object[] { e[0].Start, e[0].End.Date, e[0].Duration, e[0].AllDay, e[0].Title, e[0].EventType, e[0].Cancellation });
                // Request b covers Fri alone, so its Duration is 0, and its title shows the
                // reason's description instead of its code.
                Assert.Equal(new object[] { Fri.Date, 0, "Req, Ann Sick leave APPROVED" }, new object[] { e[1].Start.Date, e[1].Duration, e[1].Title });
                string json = ev.GetAllEventJson();
                // JavaScript Date months count from zero, so 2031-07-02 is written new
                // Date(2031,6,2); a submitted request gets the customInprogress class.
                Assert.Contains("start: new Date(2031,6,2),\nend: new Date(2031,6,3),\nclassName : 'customInprogress'", json);
                Assert.Contains("id: " + ids[1] + ",\ntitle: 'Req, Ann Sick leave APPROVED'", json);
                Assert.Contains("url: 'javascript:ShowDetails2(", json);
                Assert.EndsWith("}", json);
            }
            // Adding a status condition to the clause leaves only the approved request b.
            using (var ev = new Event(Host.Ctx(), Serial, "req7000", "VT_APPROVED = 'APPROVED' AND VT_FROM BETWEEN " + July, false, false))
                Assert.Equal(new[] { ids[1] }, ev.AllEvents.Select(x => x.EventID));

            // Part of a day from 9 AM with no end time, and a comment with quotes, a backslash, markup and '%'.
            var part = New(7061, Monday, Monday, "RQSICK", 3.5m);
            // A 3.5-hour part day with a start time and no end time must start at 09:00 and end on
            // the same day.
            part.VT_FTIME = "09:00 AM";
            part.VT_EMPCOMM = "Back at 9 \"sharp\", C:\\temp <b>100%</b>";
            int id = Submit(part);
            using (var ev = new Event(Host.Ctx(), Serial, "req7000", "VT_REQID = " + id, false, false))
            {
                var e = ev.AllEvents.Single();
                Assert.Equal(new object[] { Monday.AddHours(9), 3.5, Monday }, new object[] { e.Start, e.Hours, e.End.Date });
                // What the page's script, then the javascript: URL, hand to ShowDetails to show as HTML.
                string call = Uri.UnescapeDataString(Regex.Unescape(Regex.Match(ev.GetAllEventJson(), "url: '(.*)'\n").Groups[1].Value));
                string html = Regex.Unescape(Regex.Match(call, "^javascript:ShowDetails\\(\"(.*?)\",\"").Groups[1].Value);
                // The comment must reach ShowDetails HTML-encoded: no raw <b>, and decoding gives
                // back the exact text, quotes, backslash and % included.
                Assert.DoesNotContain("<b>", html);
                Assert.EndsWith("<br>" + part.VT_EMPCOMM + "<br>", HttpUtility.HtmlDecode(html));
            }
        }

        [Fact]
        public void EventsFromTheWorkTableShowEachDayAtItsHours()
        {
            var ids = Team();
            // With the first flag set, the where clause filters VT_DOR, the work table's per-day
            // date.
            using (var ev = new Event(Host.Ctx(), Serial, "req7000", "VT_DOR BETWEEN " + July, true, false))
            {
                var e = ev.AllEvents.OrderBy(x => x.Start).ToList();
                // Wed and Thu come from a and Fri from b, and each starts at 08:00, even b, which
                // was given no times.
                Assert.Equal(new[] { Wed.AddHours(8), Thu.AddHours(8), Fri.AddHours(8) }, e.Select(x => x.Start));
                Assert.Equal(new[] { ids[0], ids[0], ids[1] }, e.Select(x => x.EventID));
                // A work-table day keeps its request's status and ends at 16:00, the time in a's
                // VT_TTIME.
                Assert.Equal(new object[] { Wed.AddHours(16), true, "WorkTable", "SUBMITTED" }, new object[] { e[0].End, e[0].AllDay, e[0].EventType, e[0].Status });
            }
        }

        [Fact]
        public void EventsFromAttendanceShowTheDaysTakenAsApproved()
        {
            // Team supplies the employees and the session; the attendance rows added next are what
            // this test reads.
            Team();
            using (var a = new AttendanceRepository(Host.Ctx()))
            {
                a.AddAttendance(new HR_ATTENDANCE { AD_COMPNO = "001", AD_EMPNBR = 7061, AD_DOA = Thu, AD_REASON = "RQSICK", AD_HRS = 4, AD_SOURCE = "TS", AD_FTIME = "08:00 AM", AD_TTIME = "12:00 PM" });
                // Friday's 8 hours and the -8 row after it are expected to cancel out, so only
                // Thursday's 4 hours yield an event.
                a.AddAttendance(new HR_ATTENDANCE { AD_COMPNO = "001", AD_EMPNBR = 7061, AD_DOA = Fri, AD_REASON = "RQSICK", AD_HRS = 8, AD_SOURCE = "TS" });
                a.AddAttendance(new HR_ATTENDANCE { AD_COMPNO = "001", AD_EMPNBR = 7061, AD_DOA = Fri, AD_REASON = "RQSICK", AD_HRS = -8, AD_SOURCE = "TS" });
            }
            using (var ev = new Event(Host.Ctx(), Serial, "req7000", "AD_DOA BETWEEN " + July, false, true))
            {
                var e = ev.AllEvents.Single();
                // Attendance events are not all-day and count as APPROVED. Their title is the name
                // and the reason description followed by a space.
                Assert.Equal(new object[] { Thu.AddHours(8), false, "Attendance", "APPROVED", "Other, Ann Sick leave ", 4.0 },
                    new object[] { e.Start, e.AllDay, e.EventType, e.Status, e.Title, e.Hours });
            }
        }

        [Fact]
        public void AnEmployeeBasedUserSeesOnlyHisOwnEvents()
        {
            var ids = Team();
            var ctx = Host.SignIn("req7060", 7060);
            // With EBased set, user 7060 must see only his own request a, not 7061's b, even
            // though the where clause alone would match both.
            ctx.Session["EBased"] = "1";
            using (var ev = new Event(Host.Ctx(), Serial, "req7060", "VT_FROM BETWEEN " + July, false, false))
                Assert.Equal(new[] { ids[0] }, ev.AllEvents.Select(x => x.EventID));
        }

        [Fact]
        public void TheAuditTrailKeepsEachStepOfARequest()
        {
            Employee(7062);
            int id = Submit(New(7062, Wed, Thu)), other = Submit(New(7062, Fri, Fri));
            using (var audit = new ReqAuditRepository(Host.Ctx(), Serial, "req7000", "7062", "7000"))
            {
                foreach (var step in new[] { "SUBMITTED", "Approved" })
                    Assert.Equal(1, audit.AddReqAudit(new HR_REQAUDIT { RT_COMP = "001", RT_REQID = id, RT_EMPNBR = 7062, RT_REASON = "VAC", RT_FROM = Wed, RT_TO = Thu, RT_HRS = 8, RT_TRSTYPE = step, RT_LDATE = DateTime.Today, RT_LUSER = "req7000" }));
                // A row for the other request, with only a status in it, must not show up in id's
                // trail.
                audit.AddReqAudit(new HR_REQAUDIT { RT_REQID = other, RT_TRSTYPE = "APPROVED" });
            }
            using (var audit = new ReqAuditRepository(Host.Ctx(), Serial, "req7000", "7062", "7000"))
            {
                Assert.Equal(new[] { "SUBMITTED", "Approved" }, audit.GetAuditByRequestID(id).OrderBy(a => a.RT_ID).Select(a => a.RT_TRSTYPE));
                // CheckStatus ignores case: the step stored as Approved matches APPROVED, and
                // SUBMITTED matches submitted.
                Assert.Equal(1, audit.CheckStatus("APPROVED", id));
                Assert.Equal(1, audit.CheckStatus("submitted", id));
                Assert.Equal(0, audit.CheckStatus("REJECTED", id));
                // An unknown request gives an empty list, not null.
                Assert.Empty(audit.GetAuditByRequestID(-1));
            }
        }

        [Fact]
        public void TheLatestCalendarInviteOfARequestIsFound()
        {
            Employee(7063);
            int id = Submit(New(7063, Wed, Thu));
            Approve(id, 7000);
            var r = Get(id);
            using (var cal = new CalendarRequestRepository(Host.Ctx(), Serial, "req7000", "7063", "7000"))
            {
                // An older invite, sent a day ago, so the one added next is the latest.
                cal.AddCalenderRequest(new HR_CALREQTRACKING { CR_EMPNBR = 7063, CR_REQID = id, CR_FROMDATE = Wed, CR_TODATE = Thu, CR_CALTYPE = "REQUEST", CR_LASTCALSENT = DateTime.Now.AddDays(-1) });
                // This overload builds the tracking row from the stored request, the status, the
                // e-mails and sequence 1, and returns 1 once saved.
                Assert.Equal(1, cal.AddCalenderRequest(r, "APPROVED", Mail(7000), "req7000", "cc@req7.test", 1));
            }
            using (var cal = new CalendarRequestRepository(Host.Ctx(), Serial, "req7000", "7063", "7000"))
            {
                var c = cal.GetLastCalendarRequestID(id);
                // Wed to Thu is 2 days of 8 hours, 16 in all; weekends are excluded because New
                // sets them so.
                Assert.Equal(new object[] { "APPROVED", "cc@req7.test", 1, 2, 16m, true, Mail(7000), 7000 },
                    new object[] { c.CR_CALTYPE, c.CR_CCEMAILS, c.CR_ICALSEQUENCE, c.CR_TOTDAYS, c.CR_TOTHRS, c.CR_EXWEEKEND, c.CR_LOGINUSEREMAIL, c.CR_SUPEREMPNBR });
                // A request with no invite gives null.
                Assert.Null(cal.GetLastCalendarRequestID(-1));
            }
        }

        [Fact]
        public void ARequestShowsItsReasonSupervisorStatusCommentsAndRules()
        {
            Employee(7064);
            var n = New(7064, Wed, Thu, "RQSICK");
            // The markup in this comment must come back HTML-encoded in AllComments.
            n.VT_EMPCOMM = "see <doc>";
            n.VT_SUPERCOMM = "ok";
            // Each key=value pair before a ~ must yield its own <li> line in RuleDescription.
            n.VT_RULESUMMARY = "HasSchedule=True~Type=Sick Entitlement~XWSW=True~Overide=True~";
            // With VT_EXCLUDE_HOLIDAY null, the description must read that the user decided not to
            // exclude holidays.
            n.VT_EXCLUDE_HOLIDAY = null;
            int id = Submit(n);
            // RQNONE is no seeded reason and 7999 no employee, so the list shows the bare code and
            // a null supervisor.
            var bare = New(7064, Fri, Fri, "RQNONE", super: 7999);
            bare.VT_APPROVED = "RESUBMITTED";
            bare.VT_ISLATE = true;
            bare.VT_RULESUMMARY = null;
            Submit(bare);
            using (var repo = Repo(7064))
            {
                var r = repo.GetEmployeeRequests(7064);
                // The list comes back with the later request, bare, first.
                Assert.Equal(new[] { "RQNONE", "Sick leave" }, r.Select(x => x.REASON_DESC));
                Assert.Equal(new[] { null, "Boss, Ann" }, r.Select(x => x.Supervisor));
                string site = BRADEZADataAccess.Util.CurrentPath;
                // RESUBMITTED with VT_ISLATE shows the late re-submission icon and SUBMITTED the
                // submitted one, both under Util.CurrentPath.
                Assert.Equal(new[] { "<img src='" + site + "/images/later.png' alt='Re-Submitted Late'/>", "<img src='" + site + "/images/submitted.png' alt='Submitted'/>" },
                    r.Select(x => x.RequestStatus));
                // A request with no comments gives an empty string.
                Assert.Equal("", r[0].AllComments);
                Assert.StartsWith("<img id='c" + r[1].VT_ID + "' src='" + site + "/images/comment2.ico' />", r[1].AllComments);
                Assert.Contains("content: \"see &lt;doc&gt;", r[1].AllComments);
                Assert.Contains("----------------", r[1].AllComments);
                // A null rule summary cannot be translated, so the description opens with the
                // failure notice.
                Assert.StartsWith("<li>Failed to translate the Rule", r[0].RuleDescription);
                string rules = r[1].RuleDescription;
                foreach (var line in new[] { "Employee has a Schedule", "Sick Entitlement Request", "Work Schedule does not exclude Holidays", "Work Schedule Exclude Weekends",
                    "Employee could change Hours.", "User Decided NOT to Exclude Holidays", "User Decided to Exclude weekends" })
                    Assert.Contains(line + "</li>", rules);
                // A status outside the known ones gives an empty RequestStatus.
                r[0].VT_APPROVED = "odd";
                Assert.Equal("", r[0].RequestStatus);
            }
        }
    }
}
