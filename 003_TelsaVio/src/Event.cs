/*
 * Turns time-off requests, work-table rows and attendance rows for a set of employees into
 * calendar events, then writes them as JavaScript object literals for a calendar page. A loading
 * constructor uses its flags to pick one of three query methods. Each method builds SQL from the
 * caller's where clause plus the EmployeeNumbers list, runs it, maps each row to an Event, and
 * drops rows whose key an earlier row already used. GetAllEventJson then joins the ToJsonString
 * output for AllEvents. The session, the data context and the cached employee list are shared
 * state, so a live web context is needed when events are loaded.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using BRADEZADataAccess;
using System.Web.UI.WebControls;
using System.Data.Linq.Mapping;
using System.Linq.Expressions;
using System.Data.Linq;
using System.Web;


namespace TelsaVio
{

    /// <summary>
    /// One class serves both as the loader that holds AllEvents and as a single event. The loaders
    /// build each row's Event through the parameterless constructor, so each one opens its own
    /// context.
    /// </summary>
    public class Event : RequestRepository, IDisposable
    {


        private IntPtr handle;
        /// <summary>
        /// Makes Dispose act only once, so the context is disposed at most once.
        /// </summary>
        private bool disposed = false;
        private string _empnbrlist;

        /// <summary>
        /// The list is spliced into the SQL IN clause of every query method, so it must be a
        /// comma-separated list of employee numbers.
        /// </summary>
        public string EmployeeNumbers
        {
            get
            {
                // An empty or missing cache triggers the lookup, so a lookup that returns empty is
                // run again on every read.
                if (Helpers.GetString(_empnbrlist).Length == 0)
                {
                    // If the session value EBased is anything but "1", the list comes from
                    // EmployeeRepository using UserID and glbSeleEMP. If it is "1", glbLEE_ID is
                    // used as the list.
                    if (Helpers.GetString(webctx.Session["EBased"]) != "1")
                    {

                        using (EmployeeRepository er = new EmployeeRepository(true))
                        {
                            // ToString is called on UserID and glbSeleEMP directly, so both must
                            // be present in the session.
                            _empnbrlist = er.GetEmployeeEmpnbrList(webctx.Session["UserID"].ToString(), webctx.Session["glbSeleEMP"].ToString());
                        }
                    }
                    else
                    {
                        _empnbrlist = Helpers.GetString(webctx.Session["glbLEE_ID"]);
                    }
                }
                return _empnbrlist;
            }
            // A set value skips the session lookup, and setting it empty makes the next read look
            // it up again.
            set { _empnbrlist = value; }
        }

        /// <summary>
        /// Captured when the object is built, so construction must happen inside a request for
        /// EmployeeNumbers to reach the session.
        /// </summary>
        private HttpContext webctx = HttpContext.Current;
        private INFOHRDBDataContext _ctx;
        /// <summary>
        /// Backs AllEvents and stays null until a loading constructor or the setter fills it;
        /// GetAllEventJson() needs it set.
        /// </summary>
        public List<Event> _allevents;

        public Event()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        /// <summary>
        /// The same context is handed to the base repository and kept here for the direct queries.
        /// </summary>
        public Event(INFOHRDBDataContext _ctx)
            : base(_ctx)
        {
            this._ctx = _ctx;
        }

        /// <summary>
        /// Only the base receives the connection. _ctx stays null, so the work-table and attendance
        /// loaders need one of the other constructors.
        /// </summary>
        public Event(string connection)
            : base(connection)
        {

        }

        /// <summary>
        /// Both flags false loads requests. If work is true, the work table is used even when
        /// attendance is also true. Attendance alone loads attendance rows.
        /// </summary>
        public Event(INFOHRDBDataContext _ctx, string serial, string userid, string where, bool work, bool attendance)
            : base(_ctx)
        {
            this._ctx = _ctx;
            this.Serial = serial;
            this.UserID = userid;
            if (work == false && attendance == false)
                this.AllEvents = GetEvents(serial, userid, where);
            else
                if (work)
                    this.AllEvents = GetEventsFromWorkTBL(serial, userid, where);
                else
                    if (attendance)
                        this.AllEvents = GetEventsFromAttendance(serial, userid, where);

        }

        /// <summary>
        /// Same source choice as the constructor above, but over a newly created context.
        /// </summary>
        public Event(string serial, string userid, string where, bool work, bool attendance)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            this.Serial = serial;
            this.UserID = userid;
            if (work == false && attendance == false)
                this.AllEvents = GetEvents(serial, userid, where);
            else
                if (work)
                    this.AllEvents = GetEventsFromWorkTBL(serial, userid, where);
                else
                    if (attendance)
                        this.AllEvents = GetEventsFromAttendance(serial, userid, where);

        }

        public int Year { get; set; }
        public int Day { get; set; }
        public int Month { get; set; }
        public int Hour { get; set; }
        public int Min { get; set; }
        /// <summary>
        /// Absolute hour total of the row. End's setter reads it, so it must be assigned before
        /// End, as the loaders' initializers do.
        /// </summary>
        public double Hours { get; set; }
        public int EYear { get; set; }
        public int EDay { get; set; }
        public int EMonth { get; set; }
        public int EHour { get; set; }
        public int EMin { get; set; }
        public int EventID { get; set; }
        public string Status { get; set; }
        public string EventType { get; set; }
        public List<Event> AllEvents
        {
            get
            {
                return _allevents;
            }
            set
            {
                _allevents = value;
            }
        }

        /// <summary>
        /// Reading Start before its parts are set throws, because year 0 and month 0 are out of
        /// range. The setter moves a midnight time, which is what a date with no time part parses
        /// to, to 08:00 and keeps any other hour.
        /// </summary>
        public DateTime Start { get { return new DateTime(Year, Month, Day, Hour, Min, 00); } set { Year = value.Year; Day = value.Day; Month = value.Month; Hour = value.Hour; if (value.Hour == 0) { Hour = 8; } else { Hour = value.Hour; } Min = value.Minute; } }

        /// <summary>
        /// A midnight end becomes Hours plus 8, capped at 23. For example, Hours 4 gives 12:00, and
        /// Hours 20 gives 28, which is capped to 23:00.
        /// </summary>
        public DateTime End { get { return new DateTime(EYear, EMonth, EDay, EHour, EMin, 00); } set { EYear = value.Year; EDay = value.Day; EMonth = value.Month; if (value.Hour == 0) { EHour = Math.Min((int)(Hours + 8), 23); } else { EHour = value.Hour; } EMin = value.Minute; } }
        public string Title { get; set; }
        public bool AllDay { get; set; }
        /// <summary>
        /// Length in days. It is 0 for same-day requests, whole days plus one for multi-day
        /// requests, and 1 for work-table and attendance rows.
        /// </summary>
        public int Duration { get; set; }

        public string URL { get; set; }
        public string Description { get; set; }
        public string ToolTip { get; set; }
        public string Reason { get; set; }
        /// <summary>
        /// Marks rows whose hour total is negative. These are drawn with the 'custom' class
        /// whatever their status.
        /// </summary>
        public bool Cancellation { get; set; }

        /// <summary>
        /// Writes one object literal with unquoted keys and single-quoted strings, ending in
        /// "},\n". That trailing comma is what GetAllEventJson strips from the last event.
        /// </summary>
        public string ToJsonString(Event evt)
        {
            string str = "";
            bool past = evt.Start < DateTime.Now ? true : false;

            // Only events with Duration below 1 get an id, which in practice means same-day
            // requests with Duration 0.
            if (evt.Duration < 1)
            {
                str += "id: " + evt.EventID + ",\n";
            }
            // Newlines become <br>, and quotes are backslash-escaped so the title cannot end the
            // single-quoted literal early.
            str += "title: '" + evt.Title.Replace(Environment.NewLine, "<br>").Replace("'", @"\'").Replace("\"", @"\""") + "',\n";
            // Both branches write the same dates and choose the same class. Cancellation gives
            // 'custom', APPROVED gives 'customApproved', REJECTED gives 'custom', and any other
            // status gives 'customInprogress'.
            if (evt.Duration > 1)
            {
                str += "start: new Date(" + evt.Year + "," + (evt.Month - 1) + "," + evt.Day + "),\n";  // Takes javascript months which are 0-based
                str += "end: new Date(" + evt.EYear + "," + (evt.EMonth - 1) + "," + evt.EDay + "),\n";  // Takes javascript months which are 0-based
                if (evt.Cancellation)
                    str += "className : 'custom',\n";
                else
                    if (evt.Status != "APPROVED" && evt.Status != "REJECTED")
                        str += "className : 'customInprogress',\n";
                    else
                        if (evt.Status == "APPROVED")
                            str += "className : 'customApproved',\n";
                        else
                            if (evt.Status == "REJECTED")
                                str += "className : 'custom',\n";

            }
            else
            {
                str += "start: new Date(" + evt.Year + "," + (evt.Month - 1) + "," + evt.Day + "),\n";  // Takes javascript months which are 0-based
                str += "end: new Date(" + evt.EYear + "," + (evt.EMonth - 1) + "," + evt.EDay + "),\n";  // Takes javascript months which are 0-based

                if (evt.Cancellation)
                    str += "className : 'custom',\n";
                else
                    if (evt.Status == "APPROVED")
                        str += "className : 'customApproved',\n";
                    else
                        if (evt.Status != "APPROVED" && evt.Status != "REJECTED")
                            str += "className : 'customInprogress',\n";
                        else
                            if (evt.Status == "REJECTED")
                                str += "className : 'custom',\n";
            }

            // Each argument is a string in the script of a javascript: URL, which is itself a string here: both are
            // escaped, and '%' is kept from the URL's decoding.
            string rtx = HttpUtility.JavaScriptStringEncode((evt.Description).Replace(Environment.NewLine, "<br>")) ?? "";
            // Encoded separately from the title property, because this copy is nested inside the
            // script passed in the URL.
            string title = HttpUtility.JavaScriptStringEncode(evt.Title.Replace(Environment.NewLine, "<br>"));

            // Approved requests call ShowDetails2, which also gets the numeric EventID. Every
            // other event calls ShowDetails with only the description and title.
            if (evt.Status == "APPROVED" && evt.EventType == "Request")
                str += "url: '" + HttpUtility.JavaScriptStringEncode("javascript:ShowDetails2(\"" + rtx + "\",\"" + title + "\"," + evt.EventID + ");").Replace("%", "%25") + "'\n";
            else
                str += "url: '" + HttpUtility.JavaScriptStringEncode("javascript:ShowDetails(\"" + rtx + "\",\"" + title + "\");").Replace("%", "%25") + "'\n";

            return "{\n" + str + "},\n"; //remove the comma after the last event

        }

        /// <summary>
        /// Concatenates the literals and removes only the last comma. Two events give
        /// "{…},\n{…},\n", which becomes "{…},\n{…}" after removal and Trim. An empty list returns
        /// "".
        /// </summary>
        public string GetAllEventJson(List<Event> evts)
        {
            string rtx = "";
            foreach (Event evt in evts)
            {
                rtx += ToJsonString(evt);
            }
            if (rtx.Length > 0)
                return rtx.Remove(rtx.LastIndexOf(","),1).Trim();
            else
                return "";
        }

        public string GetAllEventJson()
        {
            string rtx = GetAllEventJson(AllEvents);
            return rtx;
        }

        /// <summary>
        /// Loads time-off requests. Rows sharing employee, reason, from date and to date collapse
        /// into one event carrying their summed hours.
        /// </summary>
        public List<Event> GetEvents(string serial, string userid, string where)
        {

            // Any "APPROVED" text in the caller's where clause switches to the approved-only
            // filters and the status-aware duplicate check.
            bool approved = where.Contains("APPROVED");
            // The subquery totals VT_HRS over rows with the same employee, reason, from and to,
            // skipping deleted rows. When approved is set, it adds a condition on the outer row's
            // VT_APPROVED.
            string sSQL = "select *,(SELECT SUM(VT_HRS) FROM hr_vactimeoff_req WHERE A.VT_EMPNBR = VT_EMPNBR AND A.VT_REASON = VT_REASON AND A.VT_FROM = VT_FROM AND A.VT_TO = VT_TO " + (approved ? " AND A.VT_APPROVED = 'APPROVED'" : "") + " AND (VT_DELFLAG = 0 or VT_DELFLAG is NULL)) AS VT_HRS from hr_vactimeoff_req A,HREMP WHERE A.vt_empnbr = ed_empnbr and ";
            // Groups whose total is zero are left out. A request of 8 hours plus a cancellation of
            // -8 hours sums to 0, so neither row is shown.
            sSQL += " (SELECT SUM(VT_HRS) FROM hr_vactimeoff_req WHERE A.VT_EMPNBR = VT_EMPNBR AND A.VT_REASON = VT_REASON AND A.VT_FROM = VT_FROM AND A.VT_TO = VT_TO " + (approved ? " AND A.VT_APPROVED = 'APPROVED'" : "") + " AND (VT_DELFLAG = 0 or VT_DELFLAG is NULL)) <> 0 AND ";

            where += " AND (VT_DELFLAG = 0 or VT_DELFLAG is NULL) " + (approved ? " AND A.VT_APPROVED = 'APPROVED'" : "");
            where += " AND VT_EMPNBR IN(" + (EmployeeNumbers == "" ? "0" : EmployeeNumbers) + ")";
            // The employee filter falls back to IN(0) when EmployeeNumbers is empty, which keeps
            // the SQL valid. Rows come newest request first.
            sSQL += where + " ORDER BY VT_REQDATE DESC,VT_EMPNAME";

            // Runs through the base repository's Select rather than through _ctx directly.
            List<HR_VACTIMEOFF_REQ> allreqs = Select(sSQL);
            List<Event> rtx = new List<Event>();
            List<HR_VACTIMEOFF_REQ> approvedevents = new List<HR_VACTIMEOFF_REQ>();
            foreach (HR_VACTIMEOFF_REQ req in allreqs)
            {
                // Whole days between the from and to dates. Fractional days are dropped.
                int x = (req.VT_TO.Value.Subtract(req.VT_FROM.Value)).Days;
                // Start value only. The try block below replaces it with the span between the to
                // and from times when both can be read.
                int hours = (req.VT_TO.Value.Subtract(req.VT_FROM.Value)).Hours;

                // If the times cannot be read, the exception is ignored and the date-based hours
                // are kept.
                try
                {
                    DateTime vt_t = Helpers.GetDateTime(req.VT_TTIME);
                    TimeSpan tspan = (vt_t.Subtract(Helpers.GetDateTime(req.VT_FTIME)));
                    hours = tspan.Hours;
                }
                catch (Exception ex)
                {

                }
                bool @allDay = false;
                if (x > 0)
                {
                    @allDay = true;
                    // Counts both end days. Monday to Wednesday is 2 days apart, so Duration
                    // becomes 3.
                    x = x + 1;
                }
                else
                    if (hours >= 7)
                    {
                        @allDay = true;
                    }
                // Hours is assigned before Start and End, which the End setter relies on. Hours is
                // stored as an absolute value, and the sign lives on in Cancellation.
                Event evt = new Event
                {
                    EventID = req.RefeNo,
                    Hours = Math.Abs(Helpers.GetDouble(req.VT_HRS.Value)),
                    Start = DateTime.Parse(req.VT_FROM.Value.ToString("d") + " " + Helpers.GetString(req.VT_FTIME)),
                    End = DateTime.Parse(req.VT_TO.Value.ToString("d") + " " + Helpers.GetString(req.VT_TTIME)),
                    Title = req.VT_EMPNAME + " " + req.REASON_DESC + " " + req.VT_APPROVED,
                    Serial = serial,
                    AllDay = @allDay,
                    Duration = x,
                    URL = "",
                    Description = (req.REASON_DESC + " from " + req.VT_FROM.Value.ToString("d") + " to " + req.VT_TO.Value.ToString("d")) + (req.IsScheduleRequest ? "Total Hour(s): " : " Hour(s) per day: ") + Math.Round(Helpers.GetDouble(req.VT_HRS), 2) + "<br>" + HttpUtility.HtmlEncode(req.VT_EMPCOMM) + "<br>" + HttpUtility.HtmlEncode(req.VT_SUPERCOMM),
                    ToolTip = HttpUtility.HtmlEncode(req.VT_EMPCOMM) + "<br>" + HttpUtility.HtmlEncode(req.VT_SUPERCOMM),
                    Reason = req.VT_REASON,
                    EmpNbr = req.VT_EMPNBR.Value.ToString(),
                    Status = req.VT_APPROVED,
                    Cancellation = req.VT_HRS.Value < 0 ? true : false,
                    EventType = "Request",
                };
                // Keeps only the first row for each key. Because the SQL already summed hours over
                // the same key, the dropped rows add nothing new.
                if (!this.EventExists(approvedevents, evt, approved))
                {
                    rtx.Add(evt); approvedevents.Add(req);
                }

                evt = null;

            }
            return rtx;
        }

        /// <summary>
        /// Loads work-table rows, one event per employee, reason and VT_DOR date with summed hours.
        /// Every event from here has Duration 1.
        /// </summary>
        public List<Event> GetEventsFromWorkTBL(string serial, string userid, string where)
        {
            bool approved = where.Contains("APPROVED");
            // Unlike the request query, these subqueries have no deleted-row or approval filter.
            // Only the duplicate check below uses approved.
            string sSQL = "select *,(SELECT SUM(VT_HRS) FROM HR_VACTIMEOFF_REQ_WRK WHERE A.VT_EMPNBR = VT_EMPNBR AND A.VT_REASON = VT_REASON AND A.VT_DOR = VT_DOR ) AS VT_HRS from hr_vactimeoff_req_wrk A,HREMP WHERE A.vt_empnbr = ed_empnbr and ";
            sSQL += " (SELECT SUM(VT_HRS) FROM HR_VACTIMEOFF_REQ_WRK WHERE A.VT_EMPNBR = VT_EMPNBR AND A.VT_REASON = VT_REASON AND A.VT_DOR = VT_DOR  ) <> 0 AND ";

            where += " ";
            where += " AND VT_EMPNBR IN(" + (EmployeeNumbers == "" ? "0" : EmployeeNumbers) + ")";
            sSQL += where + " ORDER BY VT_DOR DESC";
            List<HR_VACTIMEOFF_REQ_WRK> allreqs = null;
            List<Event> rtx = new List<Event>();
            List<HR_VACTIMEOFF_REQ_WRK> approvedevents = new List<HR_VACTIMEOFF_REQ_WRK>();
            // Queries through _ctx, so the constructor must have set it.
            IEnumerable<HR_VACTIMEOFF_REQ_WRK> query = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ_WRK>(sSQL);

            if (query == null)
                return null;

            allreqs = query.ToList();

            foreach (HR_VACTIMEOFF_REQ_WRK req in allreqs)
            {
                // Starts at zero, because VT_DOR minus itself is an empty span. Only the time span
                // below can raise it to 7 or more and make the event all-day.
                int hours = (req.VT_DOR.Value.Subtract(req.VT_DOR.Value)).Hours;

                try
                {
                    DateTime vt_t = Helpers.GetDateTime(req.VT_TTIME);
                    TimeSpan tspan = (vt_t.Subtract(Helpers.GetDateTime(req.VT_FTIME)));
                    hours = tspan.Hours;
                }
                catch (Exception ex)
                {

                }
                bool @allDay = false;
                if (hours >= 7)
                {
                    @allDay = true;
                }
                Event evt = new Event
                {
                    EventID = req.VT_REQID,
                    Hours = Math.Abs(Helpers.GetDouble(req.VT_HRS.Value)),
                    Start = DateTime.Parse(req.VT_DOR.Value.ToString("d") + " " + Helpers.GetString(req.VT_FTIME)),
                    End = DateTime.Parse(req.VT_DOR.Value.ToString("d") + " " + Helpers.GetString(req.VT_TTIME)),
                    Title = req.VT_EMPNAME + " " + req.REASON_DESC + " " + req.VT_APPROVED,
                    Serial = serial,
                    AllDay = @allDay,
                    Duration = 1,
                    URL = "",
                    Description = (req.REASON_DESC + " from " + req.VT_DOR.Value.ToString("d") + " to " + req.VT_DOR.Value.ToString("d")) + " Hour: " + Math.Round(Helpers.GetDouble(req.VT_HRS), 2) + "<br>" + HttpUtility.HtmlEncode(req.VT_SUPERCOMM),
                    ToolTip = HttpUtility.HtmlEncode(req.VT_SUPERCOMM),
                    Reason = req.VT_REASON,
                    EmpNbr = req.VT_EMPNBR.Value.ToString(),
                    Status = req.VT_APPROVED,
                    Cancellation = req.VT_HRS.Value < 0 ? true : false,
                    EventType = "WorkTable",
                };
                // Dedupes on employee, VT_DOR and reason, which are the same keys the SUM grouped
                // on.
                if (!this.EventExists(approvedevents, evt, approved))
                {
                    rtx.Add(evt); approvedevents.Add(req);
                }

            }
            return rtx;
        }

        /// <summary>
        /// Loads attendance rows, one event per employee, reason and AD_DOA date with summed
        /// AD_HRS, ordered by date and then employee name.
        /// </summary>
        public List<Event> GetEventsFromAttendance(string serial, string userid, string where)
        {
            bool approved = where.Contains("APPROVED");
            string sSQL = "select *,(SELECT SUM(AD_HRS) FROM HR_ATTENDANCE WHERE A.AD_EMPNBR = AD_EMPNBR AND A.AD_REASON = AD_REASON AND A.AD_DOA = AD_DOA ) AS AD_HRS from HR_ATTENDANCE A,HREMP WHERE A.AD_empnbr = ed_empnbr and ";
            sSQL += "(SELECT SUM(AD_HRS) FROM HR_ATTENDANCE WHERE A.AD_EMPNBR = AD_EMPNBR AND A.AD_REASON = AD_REASON AND A.AD_DOA = AD_DOA ) <> 0  AND ";

            where += " AND AD_EMPNBR IN(" + (EmployeeNumbers == "" ? "0" : EmployeeNumbers) + ")";
            sSQL += where + " ORDER BY AD_DOA,ED_SURNAME,ED_FNAME ";

            List<HR_ATTENDANCE> allreqs = null;
            List<Event> rtx = new List<Event>();
            List<HR_ATTENDANCE> approvedevents = new List<HR_ATTENDANCE>();
            IEnumerable<HR_ATTENDANCE> query = _ctx.ExecuteQuery<HR_ATTENDANCE>(sSQL);

            if (query == null)
                return null;

            allreqs = query.ToList();

            foreach (HR_ATTENDANCE req in allreqs)
            {
                // Starts at the all-day threshold of 7 and is replaced by AD_HRS when that value
                // can be read.
                double hours = 7;
                
                try
                {
                    decimal x = req.AD_HRS.Value;
                    hours = Convert.ToDouble(x);
                }
                catch (Exception ex)
                {

                }
                bool @allDay = false;
                if (hours >= 7)
                {
                    @allDay = true;
                }
                // Unlike the other loaders, the title carries no status text.
                Event evt = new Event
                {
                    EventID = req.AD_ATT_ID,
                    Hours = Math.Abs(Helpers.GetDouble(req.AD_HRS.Value)),
                    Start = DateTime.Parse(req.AD_DOA.Value.ToString("d") + " " + Helpers.GetString(req.AD_FTIME)),
                    End = DateTime.Parse(req.AD_DOA.Value.ToString("d") + " " + Helpers.GetString(req.AD_TTIME)),
                    Title = req.EMPLOYEE_FULLNAME + " " + req.REASON_DESC + " ",
                    Serial = serial,
                    AllDay = @allDay,
                    Duration = 1,
                    URL = "",
                    Description = (req.REASON_DESC + " Date: " + req.AD_DOA.Value.ToString("d")) + " Hour: " + Math.Round(Helpers.GetDouble(req.AD_HRS), 2) + "<br>" + HttpUtility.HtmlEncode(req.AD_COMM),
                    ToolTip = HttpUtility.HtmlEncode(req.AD_COMM),
                    Reason = req.AD_REASON,
                    EmpNbr = req.AD_EMPNBR.Value.ToString(),
                    Status = req.AD_SOURCE == "ESSAP" ? "APPROVED" : "",
                    Cancellation = req.AD_HRS.Value < 0 ? true : false,
                    EventType = "Attendance",
                };
                // Overwrites the status chosen from AD_SOURCE. As a result, every attendance event
                // is treated as approved and gets 'customApproved' unless it is a cancellation.
                evt.Status = "APPROVED";
                if (!this.EventExists(approvedevents, evt))
                {
                    rtx.Add(evt); approvedevents.Add(req);
                }

            }
            return rtx;
        }

        /// <summary>
        /// Reports whether an already kept request row has the same employee, from date, to date
        /// and reason, and the same status when approved is set. A null or empty list means no
        /// match.
        /// </summary>
        public bool EventExists(List<HR_VACTIMEOFF_REQ> req, Event evt, bool approved)
        {
            if (req == null) return false;
            if (req.Count == 0) return false;
            if (approved)
            {
                // VT_FROM is compared whole against Start's date, while VT_TO is compared by date
                // only. EmpNbr is parsed on each comparison and comes from VT_EMPNBR.
                var y = req.Where(e => (e.VT_EMPNBR.Value == int.Parse(evt.EmpNbr) && e.VT_FROM.Value == evt.Start.Date && e.VT_TO.Value.Date == evt.End.Date && e.VT_REASON == evt.Reason && e.VT_APPROVED == evt.Status));
                if (y == null) return false;
                if (y.ToList().Count > 0) return true;
            }
            else
            {
                var y = req.Where(e => (e.VT_EMPNBR.Value == int.Parse(evt.EmpNbr) && e.VT_FROM.Value == evt.Start.Date && e.VT_TO.Value.Date == evt.End.Date && e.VT_REASON == evt.Reason));
                if (y == null) return false;
                if (y.ToList().Count > 0) return true;
            }
            return false;
        }

         /// <summary>
         /// Work-table form of the check. It matches on employee, VT_DOR against Start's date, and
         /// reason, plus status when approved.
         /// </summary>
         public bool EventExists(List<HR_VACTIMEOFF_REQ_WRK> req, Event evt, bool approved)
        {
            if (req == null) return false;
            if (req.Count == 0) return false;
            if (approved)
            {
                var y = req.Where(e => (e.VT_EMPNBR.Value == int.Parse(evt.EmpNbr) && e.VT_DOR.Value == evt.Start.Date && e.VT_REASON == evt.Reason && e.VT_APPROVED == evt.Status));
                if (y == null) return false;
                if (y.ToList().Count > 0) return true;
            }
            else
            {
                var y = req.Where(e => (e.VT_EMPNBR.Value == int.Parse(evt.EmpNbr) && e.VT_DOR.Value == evt.Start.Date && e.VT_REASON == evt.Reason));
                if (y == null) return false;
                if (y.ToList().Count > 0) return true;
            }
            return false;
        }

        /// <summary>
        /// Attendance form of the check. It has no status test and matches on employee, AD_DOA and
        /// reason.
        /// </summary>
        public bool EventExists(List<HR_ATTENDANCE> req, Event evt)
        {
            if (req == null) return false;
            if (req.Count == 0) return false;

            var y = req.Where(e => (e.AD_EMPNBR.Value == int.Parse(evt.EmpNbr) && e.AD_DOA.Value == evt.Start.Date && e.AD_REASON == evt.Reason));
            if (y == null) return false;
            if (y.ToList().Count > 0) return true;

            return false;
        }

        /// <summary>
        /// SuppressFinalize stops the finalizer from running again after an explicit dispose.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The context is released only when called from Dispose(). A finalizer call only sets the
        /// flag.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    try
                    {
                        // Any exception from disposing the context is ignored, including a null
                        // context left by the connection-string constructor.
                        this._ctx.Dispose();
                    }
                    catch (Exception exx)
                    {

                    }


                }


            }
            this.disposed = true;
        }

        ~Event() { Dispose(false); }

    }
}
