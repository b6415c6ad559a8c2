/*
 * Reads and writes vacation and time-off requests (HR_VACTIMEOFF_REQ rows) through a LINQ to SQL
 * data context, and after most writes copies the affected request into a work table through
 * WRKRequestRepository. Constructors bind a context and, through InitializeObject, the caller's
 * serial, employee number, login employee number, supervisor email and user id; the supervisor and
 * employee queries then filter on those values. When asked, it also loads counters: it splits a
 * '~'-separated string returned by a stored procedure and fills the public counter properties from
 * it. ValidateRequest, CheckRequestWithWorkTable and the day-count and hour helpers check dates,
 * weekends, holidays, schedules and existing entries before a request is stored. Add, update,
 * delete and cancel methods write the main row first and copy it to the work table afterwards, and
 * disposing the repository disposes its context.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using BRADEZADataAccess;
using System.Web;
using System.Threading;
using System.Data;
using System.ComponentModel;
using System.Globalization;
using System.Text.RegularExpressions;

namespace TelsaVio
{
    /// <summary>
    /// Repository over HR_VACTIMEOFF_REQ rows. GetAll, InsertOnSubmit, DeleteOnSubmit,
    /// SubmitChanges and the Serial, EmpNbr, LoginEmpnbr and UserID values used throughout are not
    /// declared in this class body, so they come from the Repository base.
    /// </summary>
    public class RequestRepository : Repository<HR_VACTIMEOFF_REQ>, IDisposable
    {
        /// <summary>
        /// Context that every query, ExecuteQuery and SubmitChanges on this instance runs against.
        /// Each constructor sets it, SetContext can replace it, and Dispose(bool) disposes it.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        /// <summary>
        /// Work-table repository, created on first use by WorkTable. It receives Serial, EmpNbr,
        /// LoginEmpnbr and UserID as they are at that moment, so later changes to those values do
        /// not reach it.
        /// </summary>
        private WRKRequestRepository _wrk;
        static private RequestRepository _reqr = null;
        /// <summary>
        /// Created lazily by DBObject and used for the raw scalar queries against HR_ATTENDANCE in
        /// HasPositiveRequest and ValidateRequestForApproval.
        /// </summary>
        private DBUtility _dbu;
        /// <summary>
        /// HolidayObject and HolidayObject2 share this field, so whichever property is read first
        /// decides which HolidayRepository constructor builds it; the other property then returns
        /// that same instance.
        /// </summary>
        private HolidayRepository _holidayr;
        /// <summary>
        /// Set by Dispose(bool) so that a second Dispose call does not dispose the context again.
        /// </summary>
        private bool disposed;

        /// <summary>
        /// Returns the current context and creates a default INFOHRDBDataContext only when _ctx is
        /// null, for example after SetContext(null).
        /// </summary>
        public INFOHRDBDataContext DbContextReq
        {
            get
            {
                if (_ctx == null)
                    _ctx = new INFOHRDBDataContext();
                return _ctx;
            }
        }

        /// <summary>
        /// Builds the holiday repository with this instance's identity values. HasPositiveRequest
        /// calls IsHoliday on it for every requested day when holidays are excluded.
        /// </summary>
        public HolidayRepository HolidayObject
        {
            get
            {
                if (_holidayr == null)
                    _holidayr = new HolidayRepository(Serial, EmpNbr, LoginEmpnbr, UserID, false);

                return _holidayr;
            }
        }

        /// <summary>
        /// Builds the holiday repository with the single-flag constructor. If HolidayObject was
        /// read first, this property returns that instance instead.
        /// </summary>
        public HolidayRepository HolidayObject2
        {
            get
            {
                if (_holidayr == null)
                    _holidayr = new HolidayRepository(true);

                return _holidayr;
            }
        }

        /// <summary>
        /// Delegates to GetRequestById, so an unknown id and a failed query both return null.
        /// </summary>
        public override HR_VACTIMEOFF_REQ GetById(int id)
        {
            return GetRequestById(id);
        }

        /// <summary>
        /// Lazy accessor, so no DBUtility is created unless a raw attendance query runs.
        /// </summary>
        private DBUtility DBObject
        {
            get
            {
                if (_dbu == null)
                    _dbu = new DBUtility();
                return _dbu;
            }
        }

        /// <summary>
        /// Add, update, delete and reset methods call CopyRequest or DeleteWrkRequests on this
        /// object after changing the main table. Its first use should come after InitializeObject
        /// has set the identity values it copies.
        /// </summary>
        public WRKRequestRepository WorkTable
        {
            get
            {
                if (_wrk == null)
                    _wrk = new WRKRequestRepository(Serial, EmpNbr, LoginEmpnbr, UserID, false);
                return _wrk;
            }
        }

        /// <summary>
        /// Reads HttpContext.Current on every access, so it is null outside a web request. Session
        /// lookups through it, as in IsWithinVacationYear and ResetRequestById, then throw.
        /// </summary>
        public HttpContext Context
        {
            get { return HttpContext.Current; }
        }

        /// <summary>
        /// Captured once when the instance is built, unlike Context, which is read again on each
        /// access.
        /// </summary>
        HttpContext WebContext = HttpContext.Current;

        /// <summary>
        /// Serializes ID allocation and insert in AddRequest and AddRequestByCopy. Being an
        /// instance field, it only orders threads that use this same repository object.
        /// </summary>
        object lockThis = new object();
        static log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);
        /// <summary>
        /// Creates its own context but does not call InitializeObject, so Serial, EmpNbr, UserID
        /// and Data keep their defaults.
        /// </summary>
        public RequestRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        /// <summary>
        /// Disabling ObjectTrackingEnabled has to happen before the first query on the context.
        /// LINQ to SQL then returns untracked entities and cannot submit changes through this
        /// context.
        /// </summary>
        public RequestRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }
        /// <summary>
        /// Shares a caller-supplied context with the base repository and this class. The identity
        /// values are not set.
        /// </summary>
        public RequestRepository(INFOHRDBDataContext ctx):base(ctx)
        {
            SetContext(ctx);
        }

        /// <summary>
        /// Replaces only this class's _ctx. Whatever context was passed to the base constructor
        /// stays as it was.
        /// </summary>
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        /// <summary>
        /// Filters GetAll on VT_REQID, materializes the matches and returns the first one or null.
        /// Any exception during the query is swallowed and also returns null.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetRequestById(int id)
        {
            try
            {
                // The query is deferred; it only runs when ToList is called below, inside the try
                // block.
                var R = from r in GetAll() where r.VT_REQID == id select r;
                if (R == null)
                    return null;
                return R.ToList().FirstOrDefault();
            }
            catch (Exception e)
            {
                return null;
            }
        }

        /// <summary>
        /// Same lookup as GetRequestById with an added employee match, so a request that belongs to
        /// someone else returns null.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetRequestByIdNEmpnbr(int id, int empnbr)
        {
            try
            {
                var R = from r in GetAll() where r.VT_REQID == id && r.VT_EMPNBR.Value == empnbr select r;
                if (R == null)
                    return null;
                return R.ToList().FirstOrDefault();
            }
            catch (Exception e)
            {
                return null;
            }
        }

        /// <summary>
        /// Filled by InitializeObject with every request addressed to the login supervisor.
        /// GetUnProcessed, GetProcessed and the CountSupervisor*Requests methods read it, so it
        /// stays null when InitializeObject did not run or its query failed.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> Data { get; set; }
        public List<HR_VACTIMEOFF_REQ> EData { get; set; }

        /// <summary>
        /// Comma-separated employee numbers from EmployeeRepository.GetEmployeeEmpnbrList.
        /// GetRequests and GetSupervisorRequests put it verbatim inside an IN(...) clause when
        /// UseDepartmentSecurity is true.
        /// </summary>
        public string EmployeeIDsBasedOnDepartmentSecurity
        {
            get;
            set;
        }

        /// <summary>
        /// Shares the given context and then runs InitializeObject, which queries Data right away.
        /// </summary>
        public RequestRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string superemail, string userid)
            : base(ctx)
        {
            SetContext(ctx);
            // Queries the database immediately; see InitializeObject.
            InitializeObject(serial, empnbr, loginempnbr, superemail, userid);
        }

        /// <summary>
        /// Same as the shared-context constructor but creates its own context.
        /// </summary>
        public RequestRepository(string serial, string empnbr, string loginempnbr, string superemail, string userid)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            InitializeObject(serial, empnbr, loginempnbr, superemail, userid);
        }

        /// <summary>
        /// Holds the department security code passed to the eight-argument constructor.
        /// </summary>
        public string DepartmentSecurity
        {
            get;
            set;
        }

        /// <summary>
        /// When true and EmployeeIDsBasedOnDepartmentSecurity is not empty, GetRequests and
        /// GetSupervisorRequests add an IN filter on VT_EMPNBR.
        /// </summary>
        public bool UseDepartmentSecurity
        {
            get;
            set;
        }

        /// <summary>
        /// Read-only variant: tracking is switched off before InitializeObject runs its first
        /// query.
        /// </summary>
        public RequestRepository(string serial, string empnbr, string loginempnbr, string superemail, string userid, bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
            InitializeObject(serial, empnbr, loginempnbr, superemail, userid);
        }

        /// <summary>
        /// Loads the department employee list before InitializeObject runs. When uds is false the
        /// list stays null; the flag is then false, and both filtering methods test the flag before
        /// they read the list.
        /// </summary>
        public RequestRepository(string serial, string empnbr, string loginempnbr, string superemail, string userid,
            bool readonlydb, string ds, bool uds)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
            DepartmentSecurity = ds;
            if (uds)
            {
                // A short-lived read-only employee repository is used only to fetch the comma list
                // and is disposed right after.
                using (EmployeeRepository E = new EmployeeRepository(true))
                {
                    EmployeeIDsBasedOnDepartmentSecurity = E.GetEmployeeEmpnbrList(userid, ds);
                }
            }
            UseDepartmentSecurity = uds;
            InitializeObject(serial, empnbr, loginempnbr, superemail, userid);
        }   

        /// <summary>
        /// Supervisor-side counters, filled from the S-prefixed fields of the counter string when
        /// counters are loaded, and left at 0 otherwise.
        /// </summary>
        public int SupervisorApproved { get; set;}
        public int SupervisorRejected { get; set;}
        public int SupervisorDeleted { get; set;}
        public int SupervisorProcessed { get; set;}
        public int SupervisorUnProccessed { get; set;}
        public int SupervisorVacation { get; set; }
        public int SupervisorAll { get; set; }
        public int SupervisorSubmitted { get; set; }

        /// <summary>
        /// Employee-side counters, filled from the E-prefixed fields of the counter string.
        /// </summary>
        public int Approved { get; set; }
        public int Rejected { get; set; }
        public int Deleted { get; set; }
        public int Processed { get; set; }
        public int UnProccessed { get; set; }
        public int Vacation { get; set; }
        public int Time { get; set; }

        public int Submitted { get; set; }

        /// <summary>
        /// T variants come from the TIME fields and V variants from the VAC fields of the
        /// supervisor counters.
        /// </summary>
        public int SupervisorTApproved { get; set; }
        public int SupervisorVApproved { get; set; }
        public int SupervisorTRejected { get; set; }
        public int SupervisorVRejected { get; set; }
        public int SupervisorTDeleted { get; set; }
        public int SupervisorVDeleted { get; set; }
        public int SupervisorTProcessed { get; set; }
        public int SupervisorVProcessed { get; set; }
        public int SupervisorTUnProccessed { get; set; }
        public int SupervisorVUnProccessed { get; set; }
        public int SupervisorAllV { get; set; }
        public int SupervisorAllT { get; set; }
        public int SupervisorTSubmitted { get; set; }
        public int SupervisorVSubmitted { get; set; }

        /// <summary>
        /// Employee-side T and V splits, built the same way from the E-prefixed fields.
        /// </summary>
        public int ApprovedT { get; set; }
        public int ApprovedV { get; set; }
        public int RejectedT { get; set; }
        public int RejectedV { get; set; }
        public int DeletedT { get; set; }
        public int DeletedV { get; set; }
        public int ProcessedT { get; set; }
        public int ProcessedV { get; set; }
        public int UnProccessedT { get; set; }
        public int UnProccessedV { get; set; }
        public int SubmittedV { get; set; }
        public int SubmittedT { get; set; }

        /// <summary>
        /// Supervisor email: the second match value, next to LoginEmpnbr, in the supervisor
        /// queries.
        /// </summary>
        public string SupervisorEmail { get; set; }

        /// <summary>
        /// Sum of Processed and UnProccessed, set during counter loading.
        /// </summary>
        public int All
        {
            get;
            set;
        }

        public int AllT
        {
            get;
            set;
        }

        public int AllV
        {
            get;
            set;
        }

        /// <summary>
        /// Same as the read-only constructor, except that loadcounters asks InitializeObject to
        /// parse the stored-procedure counter string as well.
        /// </summary>
        public RequestRepository(string serial, string empnbr, string loginempnbr, string superemail, string userid, bool readonlydb, bool loadcounters = false)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
            InitializeObject(serial, empnbr, loginempnbr, superemail, userid, loadcounters);
        }

        /// <summary>
        /// Calls spHR_GetEmpSuperReqCounts with the given action. EmpNbr and LoginEmpnbr go through
        /// int.Parse, so non-numeric values throw FormatException. An empty result comes back as
        /// null rather than as an empty list, and the ref sql output is not used.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetRequsetsData(string action)
        {
            string sql = "";
            List<HR_VACTIMEOFF_REQ> R = _ctx.spHR_GetEmpSuperReqCounts(Serial, UserID, int.Parse(EmpNbr), "", false, int.Parse(LoginEmpnbr), SupervisorEmail, action, ref sql).ToList();
            if (R == null)
                return null;
            if (R.Count == 0)
                return null;
            return R;
        }

        /// <summary>
        /// Stores the identity values first, because GetAllSupervisorRequests and the stored
        /// procedure read them, then loads Data and optionally the counters. Any exception is
        /// caught and ignored, so Data can stay null and the counters can stay 0 without the caller
        /// knowing.
        /// </summary>
        private void InitializeObject(string serial, string empnbr, string loginempnbr, string superemail, string userid, bool loadcountrs = false)
        {
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            SupervisorEmail = superemail;

            try
            {
                // Data is loaded on every call, whether or not counters are requested.
                Data = GetAllSupervisorRequests();
                if (loadcountrs)
                {
                    string message = "";
                    // The procedure's rows are thrown away; only the ref message matters. The code
                    // expects it to look like "value|NAME~value|NAME~..." with one segment for
                    // each of the seventeen counter names.
                    _ctx.spHR_GetEmpSuperReqCounts(serial, userid, int.Parse(empnbr), "", false, int.Parse(loginempnbr), superemail, "EDEL_CTR", ref message).ToList();

                    if (Helpers.GetString(message) != "")
                    {
                        // Splitting on '~' gives one "value|NAME" segment per counter; empty
                        // segments, such as the one after a trailing '~', are skipped below.
                        string[] vals = message.Split(new char[] { '~' });
                        // The one-row DataTable only holds the parsed values by name so they can
                        // be read back with Helpers.GetInt.
                        DataTable dt = new DataTable();
                        dt.Columns.Add("EVACAPPR_CTR");
                        dt.Columns.Add("ETIMEAPPR_CTR");
                        dt.Columns.Add("EVACREJR_CTR");
                        dt.Columns.Add("ETIMEREJR_CTR");
                        dt.Columns.Add("EVACR_CTR");
                        dt.Columns.Add("ETIMER_CTR");
                        dt.Columns.Add("EDEL_CTR");
                        dt.Columns.Add("SVACR_CTR");
                        dt.Columns.Add("STIMER_CTR");
                        dt.Columns.Add("SVACAPPR_CTR");
                        dt.Columns.Add("STIMEAPPR_CTR");
                        dt.Columns.Add("SVACREJR_CTR");
                        dt.Columns.Add("STIMEREJR_CTR");
                        dt.Columns.Add("EVACSUBMR_CTR");
                        dt.Columns.Add("ETIMESUBMR_CTR");
                        dt.Columns.Add("SVACSUBMR_CTR");
                        dt.Columns.Add("STIMESUBMR_CTR");

                        DataRow dr = dt.NewRow();
                        // b records that at least one non-empty segment was seen, and c counts
                        // segments whose name matched one of the seventeen cases.
                        bool b = false;
                        int c = 0;

                        foreach (string val in vals)
                        {
                            if (Helpers.GetString(val) != "")
                            {
                                // The value is at index 0 and the name at index 1. A segment
                                // without '|' throws IndexOutOfRangeException, which the outer
                                // catch swallows, leaving all counters at 0.
                                string[] fld = val.Split(new char[] { '|' });
                                // Unknown names match no case and do not raise c, but they still
                                // set b.
                                switch (fld[1])
                                {
                                    case "EVACAPPR_CTR": dr["EVACAPPR_CTR"] = fld[0]; c++;
                                        break;


                                    case "ETIMEAPPR_CTR": dr["ETIMEAPPR_CTR"] = fld[0]; c++;
                                        break;


                                    case "EVACREJR_CTR": dr["EVACREJR_CTR"] = fld[0]; c++;
                                        break;


                                    case "ETIMEREJR_CTR": dr["ETIMEREJR_CTR"] = fld[0]; c++;
                                        break;


                                    case "EVACR_CTR": dr["EVACR_CTR"] = fld[0]; c++;
                                        break;

                                    case "ETIMER_CTR": dr["ETIMER_CTR"] = fld[0]; c++;
                                        break;


                                    case "EDEL_CTR": dr["EDEL_CTR"] = fld[0]; c++;
                                        break;


                                    case "SVACR_CTR": dr["SVACR_CTR"] = fld[0]; c++;
                                        break;


                                    case "STIMER_CTR": dr["STIMER_CTR"] = fld[0]; c++;
                                        break;


                                    case "SVACAPPR_CTR": dr["SVACAPPR_CTR"] = fld[0]; c++;
                                        break;


                                    case "STIMEAPPR_CTR": dr["STIMEAPPR_CTR"] = fld[0]; c++;
                                        break;

                                    case "SVACREJR_CTR": dr["SVACREJR_CTR"] = fld[0]; c++;
                                        break;

                                    case "STIMEREJR_CTR": dr["STIMEREJR_CTR"] = fld[0]; c++;
                                        break;


                                    case "EVACSUBMR_CTR": dr["EVACSUBMR_CTR"] = fld[0]; c++;
                                        break;


                                    case "ETIMESUBMR_CTR": dr["ETIMESUBMR_CTR"] = fld[0]; c++;
                                        break;


                                    case "SVACSUBMR_CTR": dr["SVACSUBMR_CTR"] = fld[0]; c++;
                                        break;


                                    case "STIMESUBMR_CTR": dr["STIMESUBMR_CTR"] = fld[0]; c++;
                                        break;

                                }
                                // b is set for every non-empty segment, whether or not its name
                                // was recognized.
                                b = true;
                            }
                        }

                        // The row is kept only when exactly seventeen segments matched. If one
                        // counter is missing from the string, c is 16, no row is added, and every
                        // counter property stays 0.
                        if (b && c == 17) dt.Rows.Add(dr);
                        // Every property below reads the single row, with Helpers.GetInt turning
                        // each stored string into an int.
                        if (dt != null && dt.Rows.Count > 0)
                        {
                            // Processed counts the employee's approved and rejected requests of
                            // both kinds; for example 3 + 2 + 1 + 0 gives 6.
                            Processed = Helpers.GetInt(dt.Rows[0]["EVACAPPR_CTR"]) +
                                                    Helpers.GetInt(dt.Rows[0]["ETIMEAPPR_CTR"]) +
                                                    Helpers.GetInt(dt.Rows[0]["EVACREJR_CTR"]) +
                                                    Helpers.GetInt(dt.Rows[0]["ETIMEREJR_CTR"]);

                            // The time-only and vacation-only shares of Processed, from the ETIME
                            // and EVAC fields.
                            ProcessedT = Helpers.GetInt(dt.Rows[0]["ETIMEAPPR_CTR"]) + Helpers.GetInt(dt.Rows[0]["ETIMEREJR_CTR"]);
                            ProcessedV = Helpers.GetInt(dt.Rows[0]["EVACAPPR_CTR"]) + Helpers.GetInt(dt.Rows[0]["EVACREJR_CTR"]); ;

                            // Unprocessed means still in the plain request counters: EVACR plus
                            // ETIMER.
                            UnProccessed = Helpers.GetInt(dt.Rows[0]["EVACR_CTR"]) + Helpers.GetInt(dt.Rows[0]["ETIMER_CTR"]);
                            UnProccessedT = Helpers.GetInt(dt.Rows[0]["ETIMER_CTR"]);
                            UnProccessedV = Helpers.GetInt(dt.Rows[0]["EVACR_CTR"]);

                            // For example 6 processed plus 4 unprocessed gives All = 10; AllV and
                            // AllT split the same totals by kind.
                            All = Processed + UnProccessed;
                            AllV = ProcessedV + UnProccessedV;
                            AllT = ProcessedT + UnProccessedT;

                            // Approved counts are taken straight from the APPR fields and do not
                            // include rejections.
                            Approved = Helpers.GetInt(dt.Rows[0]["EVACAPPR_CTR"]) + Helpers.GetInt(dt.Rows[0]["ETIMEAPPR_CTR"]);
                            ApprovedT = Helpers.GetInt(dt.Rows[0]["ETIMEAPPR_CTR"]);
                            ApprovedV = Helpers.GetInt(dt.Rows[0]["EVACAPPR_CTR"]);

                            // Rejected is the sum of the two REJR fields.
                            Rejected = Helpers.GetInt(dt.Rows[0]["EVACREJR_CTR"]) + Helpers.GetInt(dt.Rows[0]["ETIMEREJR_CTR"])
                                                ;
                            RejectedT = Helpers.GetInt(dt.Rows[0]["ETIMEREJR_CTR"]);
                            RejectedV = Helpers.GetInt(dt.Rows[0]["EVACREJR_CTR"]);

                            // Deleted has no time or vacation split and no supervisor counterpart
                            // in this parsing.
                            Deleted = Helpers.GetInt(dt.Rows[0]["EDEL_CTR"]);

                            // Submitted totals come from the SUBMR fields, separate from the
                            // unprocessed counts.
                            Submitted = Helpers.GetInt(dt.Rows[0]["EVACSUBMR_CTR"]) + Helpers.GetInt(dt.Rows[0]["ETIMESUBMR_CTR"]);
                            SubmittedT = Helpers.GetInt(dt.Rows[0]["ETIMESUBMR_CTR"]);
                            SubmittedV = Helpers.GetInt(dt.Rows[0]["EVACSUBMR_CTR"]);

                            // Supervisor requests
                            SupervisorProcessed = Helpers.GetInt(dt.Rows[0]["SVACAPPR_CTR"]) + Helpers.GetInt(dt.Rows[0]["STIMEAPPR_CTR"])
                                        + Helpers.GetInt(dt.Rows[0]["SVACREJR_CTR"]) + Helpers.GetInt(dt.Rows[0]["STIMEREJR_CTR"]);

                            // The supervisor time and vacation shares of processed, mirroring
                            // ProcessedT and ProcessedV.
                            SupervisorTProcessed = Helpers.GetInt(dt.Rows[0]["STIMEAPPR_CTR"]) + Helpers.GetInt(dt.Rows[0]["STIMEREJR_CTR"]);
                            SupervisorVProcessed = Helpers.GetInt(dt.Rows[0]["SVACAPPR_CTR"]) + Helpers.GetInt(dt.Rows[0]["SVACREJR_CTR"]);

                            // Supervisor unprocessed: SVACR plus STIMER.
                            SupervisorUnProccessed = Helpers.GetInt(dt.Rows[0]["SVACR_CTR"]) + Helpers.GetInt(dt.Rows[0]["STIMER_CTR"]);
                            SupervisorTUnProccessed = Helpers.GetInt(dt.Rows[0]["STIMER_CTR"]);
                            SupervisorVUnProccessed = Helpers.GetInt(dt.Rows[0]["SVACR_CTR"]);

                            // all
                            SupervisorAll = SupervisorProcessed + SupervisorUnProccessed;
                            // These totals reuse the split values just computed, so those
                            // assignments must come first.
                            SupervisorAllT = SupervisorTProcessed + SupervisorTUnProccessed;
                            SupervisorAllV = SupervisorVProcessed + SupervisorVUnProccessed;

                            // Supervisor approved counts, with the time and vacation splits below.
                            SupervisorApproved = Helpers.GetInt(dt.Rows[0]["SVACAPPR_CTR"]) + Helpers.GetInt(dt.Rows[0]["STIMEAPPR_CTR"]);
                            SupervisorTApproved = Helpers.GetInt(dt.Rows[0]["STIMEAPPR_CTR"]);
                            SupervisorVApproved = Helpers.GetInt(dt.Rows[0]["SVACAPPR_CTR"]);


                            // Supervisor rejected counts.
                            SupervisorRejected = Helpers.GetInt(dt.Rows[0]["SVACREJR_CTR"]) + Helpers.GetInt(dt.Rows[0]["STIMEREJR_CTR"])
                                ;
                            SupervisorTRejected = Helpers.GetInt(dt.Rows[0]["STIMEREJR_CTR"]);
                            SupervisorVRejected = Helpers.GetInt(dt.Rows[0]["SVACREJR_CTR"]);

                            // Supervisor submitted counts, from the S-prefixed SUBMR fields.
                            SupervisorSubmitted = Helpers.GetInt(dt.Rows[0]["SVACSUBMR_CTR"]) + Helpers.GetInt(dt.Rows[0]["STIMESUBMR_CTR"]);
                            SupervisorTSubmitted = Helpers.GetInt(dt.Rows[0]["STIMESUBMR_CTR"]);
                            SupervisorVSubmitted = Helpers.GetInt(dt.Rows[0]["SVACSUBMR_CTR"]);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                //do nothing
            }
        }

        /// <summary>
        /// Builds a context from a connection string; no identity values and no Data are loaded.
        /// </summary>
        public RequestRepository(string connection)
        {
            _ctx = new INFOHRDBDataContext(connection);
        }

        /// <summary>
        /// Returns false both when the id is unknown and when the lookup throws, since
        /// GetRequestById returns null in both cases.
        /// </summary>
        public bool CheckRequest(int rid)
        {
            HR_VACTIMEOFF_REQ r = GetRequestById(rid);
            if (r == null)
                return false;
            else return true;
        }

        /// <summary>
        /// Builds the SQL text with the employee number, hours and dates embedded and the reason
        /// sent as parameter {0}. It picks the newest non-deleted row whose VT_FROM..VT_TO range
        /// contains f..to; a stored range from the 1st to the 10th matches f = 3rd and to = 5th. A
        /// null hours, f or to throws InvalidOperationException on .Value.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetLastestRequest(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            string query = "SELECT TOP 1 * FROM HR_VACTIMEOFF_REQ WHERE VT_EMPNBR = " + empnbr.ToString() + " AND VT_HRS = " +
                                "" + hours.Value.ToString() + " AND VT_REASON = {0} AND '" + f.Value.ToString("yyyy-MM-dd") + "' >= VT_FROM AND " +
                                "'" + to.Value.ToString("yyyy-MM-dd") + "' <= VT_TO ";

            // TOP 1 together with ORDER BY VT_REQDATE DESC returns the most recently requested
            // match.
            query = query + "AND (VT_DELFLAG IS NULL OR VT_DELFLAG = 0) ORDER BY VT_REQDATE DESC ";

            // A null reason is sent as an empty string, so it never matches rows whose VT_REASON
            // is NULL.
            var r = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(query, reason ?? "");
            if (r == null)
                return null;
            return r.FirstOrDefault();
        }

        /// <summary>
        /// Same lookup without an hours match, restricted to positive-hour rows, so cancellation
        /// rows with negative hours are never returned.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetLastestRequest(int empnbr, string reason, DateTime? f, DateTime? to)
        {
            string query = "SELECT TOP 1 * FROM HR_VACTIMEOFF_REQ WHERE VT_EMPNBR = " + empnbr.ToString() + " AND VT_HRS > 0 AND VT_REASON = {0} AND '" + f.Value.ToString("yyyy-MM-dd") + "' >= VT_FROM AND " +
                                "'" + to.Value.ToString("yyyy-MM-dd") + "' <= VT_TO ";

            query = query + "AND (VT_DELFLAG IS NULL OR VT_DELFLAG = 0) ORDER BY VT_REQDATE DESC ";

            var r = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(query, reason ?? "");
            if (r == null)
                return null;
            return r.FirstOrDefault();
        }
        /// <summary>
        /// Returns 0 when no row matches. A match whose VT_REQID is null throws on .Value.
        /// </summary>
        public int GetLastetRequestID(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            HR_VACTIMEOFF_REQ r = GetLastestRequest(empnbr, hours, reason, f, to);
            if (r != null)
            {
                return r.VT_REQID.Value;
            }
            return 0;
        }

        /// <summary>
        /// Exact match on employee, hours (compared as decimals), reason and the date parts of from
        /// and to, newest VT_FROM first. Deleted rows are included, and the result is null when
        /// nothing matches.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetRequest(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            var R = from r in GetAll()
                    where r.VT_EMPNBR.Value == empnbr
                        && Convert.ToDecimal(r.VT_HRS.Value) == Convert.ToDecimal(hours)
                        && r.VT_REASON == reason
                        && r.VT_FROM.Value.Date == f.Value.Date
                        && r.VT_TO.Value.Date == to.Value.Date
                    orderby r.VT_FROM descending
                    select r;
            if (R == null)
                return null;
            var q = R.ToList();
            if (q.Count > 1)
                return q[0];

            return R.FirstOrDefault();
        }

        /// <summary>
        /// Positive-hour requests lying inside the window: VT_FROM on or after f and VT_TO on or
        /// before to. Among several, the one with the latest VT_FROM is returned.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetRequest(int empnbr, string reason, DateTime? f, DateTime? to)
        {
            var R = from r in GetAll()
                    where r.VT_EMPNBR.Value == empnbr
                        && r.VT_HRS > 0
                        && r.VT_REASON == reason
                        && r.VT_FROM.Value.Date >= f.Value.Date
                        && r.VT_TO.Value.Date <= to.Value.Date
                    orderby r.VT_FROM descending
                    select r;
            if (R == null)
                return null;
            var q = R.ToList();
            if (q.Count > 1)
                return q[0];

            return R.FirstOrDefault();
        }

        /// <summary>
        /// Like GetRequest, but excludes deleted rows (a null VT_DELFLAG counts as active) and has
        /// no ordering. The first match is returned when there are several, and SingleOrDefault
        /// handles zero or one.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetActiveRequest(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            var R = from r in GetAll()
                    where r.VT_EMPNBR.Value == empnbr
                        && Convert.ToDecimal(r.VT_HRS.Value) == Convert.ToDecimal(hours)
                        && r.VT_REASON == reason
                        && r.VT_FROM.Value.Date == f.Value.Date
                        && r.VT_TO.Value.Date == to.Value.Date
                        && ((r.VT_DELFLAG.Value == false || r.VT_DELFLAG.Value == null) || (r.VT_DELFLAG.HasValue == false))
                    select r;
            if (R == null)
                return null;
            var q = R.ToList();
            if (q.Count > 1)
                return q[0];
            return R.SingleOrDefault();
        }

        /// <summary>
        /// Returns 0 when the request is not found.
        /// </summary>
        public int GetRequestEmpnbr(int id)
        {
            HR_VACTIMEOFF_REQ r = GetRequestById(id);
            if (r == null)
                return 0;
            return r.VT_EMPNBR.Value;
        }

        /// <summary>
        /// All rows, deleted included, with exactly these hours, reason and dates.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetRequests(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            var R = from r in GetAll()
                    where r.VT_EMPNBR.Value == empnbr
                        && Convert.ToDecimal(r.VT_HRS.Value) == Convert.ToDecimal(hours)
                        && r.VT_REASON == reason
                        && r.VT_FROM.Value.Date == f.Value.Date
                        && r.VT_TO.Value.Date == to.Value.Date
                    select r;
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// Active rows only, with the same exact matching on hours, reason and dates.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetActiveRequests(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            var R = from r in GetAll()
                    where r.VT_EMPNBR.Value == empnbr
                        && Convert.ToDecimal(r.VT_HRS.Value) == Convert.ToDecimal(hours)
                        && r.VT_REASON == reason
                        && r.VT_FROM.Value.Date == f.Value.Date
                        && r.VT_TO.Value.Date == to.Value.Date
                        && ((r.VT_DELFLAG.Value == false || r.VT_DELFLAG.Value == null) || (r.VT_DELFLAG.HasValue == false))
                    select r;
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// Active, APPROVED rows for exactly these dates, whatever their hours and reason.
        /// CheckRequestWithWorkTable uses it when hours and reason are not to be compared.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetActiveRequests(int empnbr, DateTime? f, DateTime? to)
        {
            var R = from r in GetAll()
                    where r.VT_EMPNBR.Value == empnbr                        
                        && r.VT_FROM.Value.Date == f.Value.Date
                        && r.VT_TO.Value.Date == to.Value.Date
                        && ((r.VT_DELFLAG.Value == false || r.VT_DELFLAG.Value == null) || (r.VT_DELFLAG.HasValue == false))
                        && r.VT_APPROVED == "APPROVED"
                    select r;
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// Looks for an active exact match through FindRequestId. When none exists, FindRequestId
        /// dereferences a null result and throws, and the catch turns that into false, the same
        /// answer as for a zero id.
        /// </summary>
        public bool IsExistingRequest(int empnbr, double? hours, string reason, DateTime? f, DateTime? t)
        {
            try
            {
                int idr = FindRequestId(empnbr, hours, reason, f, t, false);
                if (idr == 0)
                    return false; //request does not exist
                else return true;
            }
            catch (Exception e)
            {
                return false;
            }
        }

        /// <summary>
        /// Uses the same status codes as CheckRequestWithWorkTable: "DA" when the first active
        /// exact match is APPROVED, "D" when it exists in any other status, and "" when there is
        /// none or the lookup fails.
        /// </summary>
        public string IsExistingRequestStatus(int empnbr, double? hours, string reason, DateTime? f, DateTime? t)
        {
            try
            {
                List<HR_VACTIMEOFF_REQ> r = GetActiveRequests(empnbr, hours.Value, reason, f, t);
                if (r == null)
                    return "";
                if (r.Count == 0)
                    return "";
                HR_VACTIMEOFF_REQ R = r[0];
                if (R.VT_APPROVED == "APPROVED")
                    return "DA";
                return "D";
            }
            catch (Exception e)
            {
                return "";
            }
        }

        /// <summary>
        /// Convenience overload that always compares hours and reason.
        /// </summary>
        public string CheckRequestWithWorkTable(int empnbr, double? hours, string reason, DateTime? f, DateTime? t, bool hasSchedule, bool overRide, bool xH, bool xW)
        {
            return CheckRequestWithWorkTable(empnbr, hours, reason, f, t,
                hasSchedule, true, overRide, xH, xW);
        }

        /// <summary>
        /// Checks day by day whether the work table already holds entries for this employee over
        /// f..t. It returns "DA" as soon as any entry is APPROVED. It returns "D" when the entries
        /// count equals the day count and no schedule rule says overlap, "O" for overlaps or
        /// partial coverage, and "NF" when nothing was found. For a three-day request with three
        /// unapproved entries and no schedule the result is "D"; with two entries it is "O".
        /// </summary>
        public string CheckRequestWithWorkTable(int empnbr, double? hours, string reason, DateTime? f, DateTime? t,
            bool hasSchedule, bool considerHoursAndReason, bool overRide, bool xH, bool xW)
        {
            // GetActiveRequests returns a materialized list, so FirstOrDefault yields the first
            // active match or null.
            HR_VACTIMEOFF_REQ r = considerHoursAndReason ? GetActiveRequests(empnbr, hours, reason, f, t).FirstOrDefault() :
                GetActiveRequests(empnbr, f, t).FirstOrDefault();
            ScheduleDetailsRepository sdr = null;
            DataTable dt = null;
            bool hasRequest = false;
            bool newRequest = true;

            // The sign is kept separately because the per-day scheduled hours are assigned
            // directly in place of the requested hours, and cancellations have negative hours.
            bool isNeg = hours < 0 ? true : false;
            double absHours = Math.Abs(hours.Value);

            // With a schedule, dt holds the scheduled days and hours for the range. hasRequest
            // marks a single-day request, and newRequest becomes false only when an existing
            // active match has the same start and end.
            if (hasSchedule)
            {
                sdr = new ScheduleDetailsRepository(true);
                dt = sdr.GetTableOfScheduledDays(empnbr, f.Value, t.Value, xH, xW, hours.Value, hasSchedule, overRide);
                hasRequest = (f.Value == t.Value);
                if (r != null)
                    try
                    {
                        // If the date comparison throws, the request is treated as new.
                        newRequest = !(r.VT_FROM.Value.Date == f.Value.Date && r.VT_TO.Value.Date == t.Value);
                    }
                    catch (Exception e)
                    {
                        newRequest = true;
                    }
            }

            // Inclusive day count: from the 3rd to the 5th gives 2 + 1 = 3 days. It is compared
            // with the number of work entries found.
            int tot = t.Value.Subtract(f.Value).Days + 1;

            DateTime start = f.Value;
            DateTime end = t.Value;

            bool positiveRequestOnly = false;
            int totalPositiveRequests = 0;

            // Walks each calendar day. Weekends and holidays are not skipped here; the schedule
            // table decides the hours for each day.
            for (DateTime i = start; i <= end; i = i.AddDays(1))
            {
                if (hasSchedule)
                {
                    // The day's scheduled hours replace the requested hours, so the work-table
                    // lookup matches how per-day entries were written.
                    hours = sdr.GetHours(i, dt);


                    // Scheduled hours are turned negative for a cancellation, so a -8 request
                    // looks for -8 entries on each day.
                    if (isNeg)
                        if (hours > 0 && hours != null)
                            hours = hours * -1;
                }

                List<HR_VACTIMEOFF_REQ_WRK> WrkReq = null;

                // With considerHoursAndReason, only entries with the same hours and reason count;
                // otherwise any entry for the employee on that day counts.
                if (considerHoursAndReason)
                    WrkReq = WorkTable.GetWrkRequest(empnbr, Convert.ToDecimal(hours), reason, i);
                else WrkReq = WorkTable.GetWrkRequest(empnbr, i);


                // Each entry found counts once toward totalPositiveRequests, so two entries on one
                // day count twice.
                foreach (HR_VACTIMEOFF_REQ_WRK TR in WrkReq)
                {
                    totalPositiveRequests++;
                    positiveRequestOnly = true;

                    // One approved entry on any day ends the check at once with "DA", before the
                    // remaining days are examined.
                    if (TR.VT_APPROVED == "APPROVED")
                    {
                        return "DA";
                    }
                }

            }

            //End of vacation span  loop

            if (positiveRequestOnly)
                if (tot == totalPositiveRequests)
                {
                    // With a schedule, a full match still counts as an overlap when the request is
                    // single-day or differs from the existing active request's dates.
                    if ((hasRequest && hasSchedule == true) || (hasSchedule == true && newRequest != false))
                        return "O";
                    return "D";
                }
                else
                    if (tot > totalPositiveRequests || tot < totalPositiveRequests)
                        return "O";

            // No work entries were found on any day.
            return "NF";

        }

        /// <summary>
        /// Range lookup of positive-hour requests inside f..to; see the four-argument GetRequest.
        /// </summary>
        public HR_VACTIMEOFF_REQ FindPositiveRequest(int empnbr, string reason, DateTime? f, DateTime? to)
        {
            return GetRequest(empnbr, reason, f, to);
        }

        /// <summary>
        /// Uses the absolute hours, so a cancellation amount such as -8 finds the original 8-hour
        /// request with exactly these dates.
        /// </summary>
        public HR_VACTIMEOFF_REQ FindPositiveRequest(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            return GetRequest(empnbr, Math.Abs(hours.Value), reason, f, to);
        }

        /// <summary>
        /// Throws NullReferenceException when no request matches, since r is dereferenced without a
        /// null check.
        /// </summary>
        public int FindPositiveRequestId(int empnbr, double? hours, string reason, DateTime? f, DateTime? to)
        {
            HR_VACTIMEOFF_REQ r = GetRequest(empnbr, Convert.ToDouble(Math.Abs(hours.Value)), reason, f, to);
            if (r.VT_REQID != null)
            {
                return r.VT_REQID.Value;
            }
            else return 0;
        }

        /// <summary>
        /// all = true searches deleted rows too, through GetRequest; false searches only active
        /// rows, through GetActiveRequest. With no match, r is null and the dereference throws;
        /// IsExistingRequest depends on catching that.
        /// </summary>
        public int FindRequestId(int empnbr, double? hours, string reason, DateTime? f, DateTime? to, bool all)
        {
            HR_VACTIMEOFF_REQ r = all == true ? GetRequest(empnbr, hours.Value, reason, f, to) : GetActiveRequest(empnbr, hours.Value, reason, f, to);
            if (r.VT_REQID != null)
            {
                return r.VT_REQID.Value;
            }
            else return 0;
        }

        /// <summary>
        /// Every request of the employee, deleted ones included, newest VT_FROM first.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetRequest(int empnbr)
        {
            var L = from a in GetAll()
                    where a.VT_EMPNBR == empnbr
                    orderby a.VT_FROM descending
                    select a;
            if (L == null) return null;
            return L.ToList();
        }

        public List<HR_VACTIMEOFF_REQ> GetEmployeeRequests(int empnbr)
        {
            return GetRequest(empnbr);
        }

        /// <summary>
        /// Adds the time-request count to the vacation-request count for the same status and
        /// security context.
        /// </summary>
        public int GetAllEmployeeSubmittedRequestCount(int empnbr, string status = "SUBMITTED", bool isSuper = false, string userid="", int loginempnbr = 0, string loginEmail="")
        {
            return GetEmployeeRequestsByStatusCount(empnbr, false, status, isSuper, userid, loginempnbr, loginEmail) +
                GetEmployeeRequestsByStatusCount(empnbr, true, status, isSuper, userid, loginempnbr, loginEmail);
        }

        /// <summary>
        /// The list is built with countall = true, so the count is not capped at 10. Supervisors do
        /// not count REJECTED requests. Any exception, including a missing userid or login details,
        /// gives 0.
        /// </summary>
        public int GetEmployeeRequestsByStatusCount(int empnbr, bool vacation = false, string status = "SUBMITTED",
            bool isSuper = false, string userid = "", int loginempnbr = 0, string loginEmail = "")
        {
            try
            {
                if (!isSuper)
                    return GetEmployeeRequestsByStatus(empnbr, vacation, status, true, false, userid, loginempnbr, loginEmail).Count;
                else
                {
                    int val = (from r in GetEmployeeRequestsByStatus(empnbr, vacation, status, true, true, userid, loginempnbr, loginEmail)
                               where r.VT_APPROVED != "REJECTED"
                               select r).Count();
                    return val;
                }
            }
            catch (Exception E)
            {
                return 0;
            }

        }

        /// <summary>
        /// Builds the employee's active requests in the given statuses, limits them to those
        /// addressed to the login supervisor when the employee is outside the user's department
        /// security, splits vacation from time, applies the user's read rights and caps the result
        /// at 10 unless countall is set. Each step narrows the set produced by the one before.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetEmployeeRequestsByStatus(int empnbr, bool vacation = false, string status = "SUBMITTED",
            bool countall = false, bool isSuper = false, string userid = "", int loginempnbr = 0, string loginEmail = "")
        {
            IEnumerable<HR_VACTIMEOFF_REQ> L;
            bool v;
            bool t;

            {
                List<string> statuses = null;
                // "SUBMITTED" stands for the whole pending family: SUBMITTED, RESUBMITTED,
                // REJECTED, APP/FWD, empty and null. Any other status matches only itself.
                if (status == "SUBMITTED")
                {
                    statuses = new List<string>()
                        {
                            "SUBMITTED",
                            "RESUBMITTED",
                            "REJECTED",
                            "APP/FWD" , "", null
                        };
                }
                else
                    statuses = new List<string>()
                        {
                            status

                        };

                // userid is needed both for the department security check and for the permission
                // lookup.
                if (userid == "")
                { throw new Exception("User id is required for this function call."); }

                // True when the employee falls inside the user's department security; this decides
                // whether the wider or the narrower query is used.
                bool belongs = EmployeeRepository.IsInMyDepartmentSecurity(userid, empnbr);


                // InitializePermission runs before the two checks below, which read the permission
                // list from the session key "Permissons" exactly as spelled. Without an HTTP
                // session these lines throw.
                using (PermissionsRepository p = new PermissionsRepository(true))
                    p.InitializePermission(userid);

                // v is read access to vacation requests and t is read access to time requests;
                // both are used in the rights filter further down.
                v = PermissionsRepository.HasReadPermission(userid, "ESS_Vacation_Req", (List<HR_SECURE_ACCESS>)HttpContext.Current.Session["Permissons"]);
                t = PermissionsRepository.HasReadPermission(userid, "ESS_Time_Req", (List<HR_SECURE_ACCESS>)HttpContext.Current.Session["Permissons"]);

                // Deferred query over the employee's full history, newest request date first,
                // keeping active rows whose status is in the list.
                L = from r in GetEmployeeRequests(empnbr).OrderByDescending(r => r.VT_REQDATE)
                    where (r.VT_DELFLAG.HasValue == false
                            || r.VT_DELFLAG == false)
                            && statuses.Contains(r.VT_APPROVED)
                            && r.VT_EMPNBR == empnbr
                    select r;

                // Outside department security, only requests addressed to the login user, by
                // employee number or by email, are returned. Both login values are therefore
                // required, and a missing one throws.
                if (!belongs)
                {
                    log.Info(empnbr.ToString() + " is not " + userid + "'s department security. Only pulling his/her submitted requests.");

                    if (loginempnbr == 0)
                        throw new Exception("Must provide login id employee number for the function call");

                    if (loginEmail == "")
                        throw new Exception("Must provide login id employee email address for the function call");

                    L = from r in GetEmployeeRequests(empnbr).OrderByDescending(r => r.VT_REQDATE)
                        where (r.VT_DELFLAG.HasValue == false
                                || r.VT_DELFLAG == false)
                                && statuses.Contains(r.VT_APPROVED)
                                && r.VT_EMPNBR == empnbr && (r.VT_SUPER == loginempnbr || r.VT_SUPEREMAIL == loginEmail)
                        select r;

                    //either submitted to the current login user
                    //or access to the employee's department security
                }
            }

            if (L == null)
            {
                log.Debug("No Data");
                return null;
            }
            // The vacation flag splits on the exact reason "VAC", while the rights filter below
            // uses StartsWith("VAC"), so the two tests can disagree for reason codes that only
            // begin with VAC.
            if (vacation)
            {
                L = from req in L.ToList()
                    where req.VT_REASON == "VAC"
                    select req;
            }
            else
            {
                L = from req in L.ToList()
                    where req.VT_REASON != "VAC"
                    select req;
            }

            List<HR_VACTIMEOFF_REQ> R = new List<HR_VACTIMEOFF_REQ>();
            // With both rights everything passes. With only vacation rights the list keeps
            // VAC-prefixed reasons sorted by employee name, with only time rights the rest, and
            // with neither R stays empty. A vacation call from a user who has only time rights
            // therefore returns nothing.
            if (v && t)
                R = L.ToList();
            else if (v)
            {
                L = from ar in L.ToList()
                    where ar.VT_REASON.StartsWith("VAC")
                    orderby ar.VT_EMPNAME
                    select ar;

                if (L == null)
                    return null;

                R = L.ToList();
            }
            else if (t)
            {
                L = from ar in L.ToList()
                    where !ar.VT_REASON.StartsWith("VAC")
                    orderby ar.VT_EMPNAME
                    select ar;

                if (L == null) return null;
                R = L.ToList();
            }

            // Without countall only the first 10 rows are returned, in the current order.
            if (!countall && R.Count > 10)
            {
                var Results = R.Take(10);
                return Results.ToList();
            }
            return R;
        }

        /// <summary>
        /// Non-VAC requests of this instance's EmpNbr, passed as a parameter. isdeleted picks
        /// either rows flagged 1 or rows with 0 or NULL, never both.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetTimeRequests(bool isdeleted)
        {
            string Query = "SELECT * FROM HR_VACTIMEOFF_REQ WHERE VT_REASON <> 'VAC' AND VT_REQID IS NOT NULL AND VT_EMPNBR={0}"
                + " AND " + (isdeleted == true ? "VT_DELFLAG=1" : " (VT_DELFLAG=0 or VT_DELFLAG is NULL)") + " order by vt_empnbr, vt_from desc";
            var R = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query, EmpNbr);
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// Same rows as GetTimeRequests converted with the ToDataTable extension.
        /// </summary>
        public DataTable GetTimeRequestsTable(bool isdeleted)
        {
            return GetTimeRequests(isdeleted).ToDataTable();
        }

        /// <summary>
        /// VAC requests of EmpNbr, deleted or active depending on isdeleted.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetVacationRequests(bool isdeleted)
        {
            string Query = "SELECT * FROM HR_VACTIMEOFF_REQ WHERE VT_REASON='VAC' AND VT_REQID IS NOT NULL AND VT_EMPNBR={0}"
                + " AND " + (isdeleted == true ? "VT_DELFLAG=1" : " (VT_DELFLAG=0 or VT_DELFLAG is NULL)") + " order by vt_empnbr, vt_from desc";
            var R = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query, EmpNbr);
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// DataTable form of GetVacationFutureRequests.
        /// </summary>
        public DataTable GetVacationFutureRequestsTable(DateTime d1)
        {
            return GetVacationFutureRequests(d1).ToDataTable();
        }

        
        /// <summary>
        /// Active, APPROVED vacation requests of EmpNbr that start strictly after d1, formatted by
        /// Helpers.UniversalDate.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetVacationFutureRequests(DateTime d1)
        {
            string Query = "SELECT * FROM HR_VACTIMEOFF_REQ WHERE VT_REASON='VAC' AND VT_REQID IS NOT NULL AND VT_EMPNBR={0}" 
                + " AND (VT_DELFLAG=0 or VT_DELFLAG is NULL) "
                + " AND  VT_FROM > '" + Helpers.UniversalDate(d1) + "'"
                +" AND VT_APPROVED='APPROVED'"
                + " order by vt_empnbr, vt_from desc";
            var R = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query, EmpNbr);
            if (R == null)
                return null;
            return R.ToList();
        }
        
        /// <summary>
        /// DataTable form of GetVacationRequests.
        /// </summary>
        public DataTable GetVacationRequestsTable(bool isdeleted)
        {
            return GetVacationRequests(isdeleted).ToDataTable();
        }

        /// <summary>
        /// The where argument is SQL text inserted as given, and the HREMP join drops requests that
        /// have no matching employee row. The sort is used only when IsOrderByList accepts it,
        /// otherwise VT_EMPNBR; vt_from desc is always the final tiebreak.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetRequests(string where, string sort = "VT_EMPNBR")
        {
            // Department security narrows the caller's condition with an extra AND on the comma
            // list.
            if (UseDepartmentSecurity && Helpers.GetString(EmployeeIDsBasedOnDepartmentSecurity).Length > 0)
            {
                where = where + " AND VT_EMPNBR IN(" + EmployeeIDsBasedOnDepartmentSecurity + ") ";
            }

            string Query = "SELECT HR_VACTIMEOFF_REQ.* FROM HR_VACTIMEOFF_REQ, HREMP WHERE vt_empnbr = ed_empnbr and " + where + "  order by " + (IsOrderByList(Helpers.GetString(sort)) ? sort : "VT_EMPNBR") + ", vt_from desc";

            // The full statement is logged at debug level, including any values inside the where
            // text.
            log.Debug("Here: " + Query);

            var R = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query);
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// Accepts only comma-separated terms of one column-like word and an optional ASC or DESC.
        /// "ED_SURNAME DESC, VT_FROM" passes; "VT_FROM DESC NULLS" has three words and fails; an
        /// empty string splits into one empty term and fails, so callers fall back to their default
        /// order.
        /// </summary>
        private static bool IsOrderByList(string sort)
        {
            foreach (string term in sort.Split(','))
            {
                string[] parts = term.Trim().Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length == 0 || parts.Length > 2)
                    return false;
                // Column names may contain only letters, digits, underscore, dot and square
                // brackets, which allows forms like [HREMP].[ED_SURNAME].
                if (!Regex.IsMatch(parts[0], @"^[A-Za-z0-9_.\[\]]+$"))
                    return false;
                if (parts.Length == 2 && !parts[1].Equals("ASC", StringComparison.OrdinalIgnoreCase)
                    && !parts[1].Equals("DESC", StringComparison.OrdinalIgnoreCase))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Runs the given SQL text as is and maps the rows to HR_VACTIMEOFF_REQ.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> Select(string SQL)
        {
            var R = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(SQL);
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// Default VT_EMPNBR sort, through GetRequests.
        /// </summary>
        public DataTable GetRequestsTable(string where)
        {
            return GetRequests(where).ToDataTable();
        }

        /// <summary>
        /// Same as GetRequestsTable, with the VT_EMPNBR sort passed explicitly.
        /// </summary>
        public DataTable GetRequestsTable2(string where)
        {
            return GetRequests(where, "VT_EMPNBR").ToDataTable();
        }

        /// <summary>
        /// Counts Data rows that are not deleted and whose status is neither APPROVED nor REJECTED;
        /// a null or empty status counts as unprocessed. Data must have been loaded by
        /// InitializeObject.
        /// </summary>
        public int GetUnProcessed()
        {
            var T = from r in Data
                    where ((r.VT_DELFLAG.HasValue == false
                        || r.VT_DELFLAG == false) && ((r.VT_APPROVED != "APPROVED" && r.VT_APPROVED != "REJECTED")))
                    select r;
            if (T != null)
                return T.ToList().Count;
            else
                return 0;
        }

        /// <summary>
        /// Counts Data rows that are not deleted and are APPROVED or REJECTED, the complement of
        /// GetUnProcessed among active rows.
        /// </summary>
        public int GetProcessed()
        {
            var T = from r in Data
                    where ((r.VT_DELFLAG.HasValue == false
                        || r.VT_DELFLAG == false)
                        && (r.VT_APPROVED == "APPROVED" || r.VT_APPROVED == "REJECTED"))
                    select r;
            if (T != null)
                return T.ToList().Count;
            else
                return 0;
        }

        /// <summary>
        /// With cache, the first call stores the table under the fixed user-cache key "LargeTBL"
        /// for 20 minutes. Because the key does not include the filter arguments, later calls
        /// return that table whatever flags they pass.
        /// </summary>
        public DataTable GetSupervisorRequestsTable(bool approved, bool all, bool deleted, bool allrejapp, bool cache, bool viewOwn, string loginUser)
        {
            if (cache)
            {
                DataTable dtBigTable = (DataTable)Helpers.GetFromUserCache("LargeTBL");
                if (dtBigTable != null) return dtBigTable;
            }

            var R = from r in GetSupervisorRequests(Serial, LoginEmpnbr, UserID, SupervisorEmail, approved, all, deleted, allrejapp, "", viewOwn, loginUser)
                    select r;
            var results = R.ToList();
            DataTable dtResults = results.ToDataTable();

            if (cache)
                Helpers.AddTOUserCacheFor20Min("LargeTBL",dtResults ,20);
            return dtResults;
        }

        /// <summary>
        /// List counterpart of the cached table, stored under the fixed key "LargeList" with the
        /// same 20-minute lifetime and the same disregard of the filter arguments on a cache hit.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetSupervisorRequests(bool approved, bool all, bool deleted, bool allrejapp, bool cache, bool viewOwn, string loginUser) 
        {
            if (cache)
            {
                List<HR_VACTIMEOFF_REQ> Rs = (List<HR_VACTIMEOFF_REQ>)Helpers.GetFromUserCache("LargeList");
                if(Rs!=null) return Rs;
            }
            var R = from r in GetSupervisorRequests(Serial, LoginEmpnbr, UserID, SupervisorEmail, approved, all, deleted, allrejapp, "", viewOwn, loginUser)
                    select r;
            var results = R.ToList();

            if (cache)
                Helpers.AddTOUserCacheFor20Min("LargeList", results, 20);

            return results;      
        } 

        /// <summary>
        /// Data-source select method: sortColumns becomes the ORDER BY when IsOrderByList accepts
        /// it.
        /// </summary>
        [DataObjectMethod(DataObjectMethodType.Select, true)]
        public List<HR_VACTIMEOFF_REQ> GetSupervisorRequests(bool approved, bool all, bool deleted, bool allrejapp, string sortColumns, int startRecord, int maxRecords, bool viewOwn, string loginUser)
        {
            return GetSupervisorRequests(Serial, LoginEmpnbr, UserID, SupervisorEmail, approved, all, deleted, allrejapp, sortColumns, viewOwn, loginUser);
        }

        /// <summary>
        /// Default data-source select: the identity values come from this instance and the default
        /// surname ordering is used.
        /// </summary>
        [DataObjectMethod(DataObjectMethodType.Select, true)]
        public List<HR_VACTIMEOFF_REQ> GetSupervisorRequests(bool approved, bool all, bool deleted, bool allrejapp, bool viewOwn, string loginUser)
        {
            var R = from r in GetSupervisorRequests(Serial, LoginEmpnbr, UserID, SupervisorEmail, approved, all, deleted, allrejapp, "", viewOwn, loginUser)
                    select r;
            return R.ToList();
        }


        /// <summary>
        /// Every request addressed to LoginEmpnbr or SupervisorEmail, whatever its status or
        /// deleted flag. This is what fills Data.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetAllSupervisorRequests()
        {
            string Query = "SELECT HR_VACTIMEOFF_REQ.* FROM HR_VACTIMEOFF_REQ, HREMP WHERE vt_empnbr = ed_empnbr";
            Query = Query + " AND (VT_SUPER = {0} or VT_SUPEREMAIL = {1}) ";
            Query += " order by vt_empnbr, vt_from desc";
            // A null supervisor email is sent as an empty string, so the match then relies on
            // VT_SUPER alone.
            var R = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query, LoginEmpnbr, SupervisorEmail ?? "");
            if (R == null)
                return null;
            return R.ToList();
        }


        /// <summary>
        /// Lists groups of active requests that share employee, hours, from, to and reason. The
        /// groups are first written into table dbo.REQWRK and then summed from it. Every call drops
        /// and recreates that same table, so concurrent calls share it.
        /// </summary>
        public DataTable GetAllDuplicates()
        {
            DBUtility db = new DBUtility();
            // Make sure that the temp table REQWRK doesn't exist! 
            string Query = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[REQWRK]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)";
            Query = Query + " drop table [dbo].[REQWRK]";
            db.ExecuteNonQuery(Query);

            // SELECT INTO creates REQWRK from the joined rows, with display-ready column names.
            Query = "SELECT * INTO REQWRK FROM (";
            Query = Query + " SELECT (case when A.VT_REQID is not null then "; 
            // RefNo is an HTML link to TraceRequest.aspx when the row has a VT_REQID, and plain
            // text carrying VT_ID otherwise.
            Query= Query + " '<a target=_blank href=''../ESS/TraceRequest.aspx?rid='+ cast(A.VT_REQID as varchar) + '''>'" +
                " + cast(A.VT_REQID as varchar) + '</a>' " +
                    "when A.VT_REQID is null then " +
                    " 'No RefeNo Attendance ID=' + cast(A.VT_ID as varchar) End) as RefNo, dbo.getempname(a.VT_EMPNBR) + '(' + CAST(a.VT_EMPNBR AS VARCHAR) +')' as Name, a.VT_HRS as 'Hours',a.VT_FROM as 'From',";
            Query = Query + "a.VT_TO 'To', dbo.getcodedesc(a.VT_REASON,'ADRE') Reason, A.VT_APPROVED 'Status', a.VT_LUSER as 'User', a.VT_LDATE as 'Last Modified Date', a.VT_LTIME as 'Last Modified Time'";
            Query = Query + " FROM HR_VACTIMEOFF_REQ a,";
            // The inner query finds each key combination that occurs more than once among active
            // rows.
            Query = Query + " (SELECT VT_EMPNBR, VT_HRS,VT_FROM, VT_TO, VT_REASON, COUNT(*) Repeated";
            Query = Query + " FROM HR_VACTIMEOFF_REQ";
            Query = Query + " where (VT_DELFLAG IS NULL OR VT_DELFLAG <> 1)";
            Query = Query + "  GROUP BY VT_EMPNBR, VT_HRS,VT_FROM, VT_TO, VT_REASON";
            Query = Query + "  HAVING COUNT(*) > 1";
            Query = Query + " ) att";
            // Joining back on all five keys brings out every active row of each duplicate group.
            Query = Query + " WHERE att.VT_EMPNBR = a.VT_EMPNBR and att.VT_FROM = a.VT_FROM AND ATT.VT_TO = A.VT_TO ";
            Query = Query + "and att.VT_hrs = a.VT_hrs and att.VT_reason = a.VT_reason and (a.VT_DELFLAG IS NULL OR a.VT_DELFLAG <> 1)";
            
            Query = Query + ") att";
            db.ExecuteNonQuery(Query);
            // Sums hours per display group and drops groups whose total is 0, then orders by name
            // and start date.
            Query = "SELECT " + 
                    " Name,SUM([Hours]) 'Hours',[From],[To], " +
                    " [Reason], [User], [Last Modified Date],[Last Modified Time],[Status],RefNo FROM REQWRK";
            Query = Query + " GROUP BY Name,[From],[To], [Reason], [User], [Last Modified Date],[Last Modified Time],[Status],RefNo";
            Query = Query + " HAVING SUM([Hours]) <> 0 order by Name,[from]";
            DataTable dt = db.ExecuteReader(Query);
            return dt;
        }

        /// <summary>
        /// Sorts the full list in memory with the OrderBySQLSyntax extension (VT_FROM when no
        /// expression is given) and then skips startRow and takes maxRows.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetSupervisorRequests(bool approved, bool all, bool deleted, bool allrejapp, int startRow, int maxRows, string SortExpression, bool viewOwn, string loginUser)
        {
            IQueryable<HR_VACTIMEOFF_REQ> R = GetSupervisorRequests(approved, all, deleted, allrejapp, viewOwn, loginUser).AsQueryable();

            if (string.IsNullOrEmpty(SortExpression)) { SortExpression = "VT_FROM"; }

            return R.OrderBySQLSyntax(SortExpression).Skip(startRow).Take(maxRows).ToList();
        }

        /// <summary>
        /// Counts the full filtered list; it is used alongside the paged select.
        /// </summary>
        public int CountSupervisor(bool approved, bool all, bool deleted, bool allrejapp, bool viewOwn, string loginUser)
        {
            return GetSupervisorRequests(approved, all, deleted, allrejapp, viewOwn,loginUser).Count;
        }

        /// <summary>
        /// Builds the supervisor query from the flags, with the supervisor and exclusion values as
        /// numbered parameters in args. allrejapp widens it to every supervisor and caches the
        /// result in the session. The approved flag splits processed from pending rows, and the
        /// deleted flag picks deleted or active rows.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetSupervisorRequests(string serial, string userempnbr, string userid, string superemail, bool approved, bool all, bool deleted, bool allrejapp, string sort, bool viewOwn, string loginUser)
        {
            bool AppDel = false;
            List<object> args = new List<object>();
            string Query = "SELECT HR_VACTIMEOFF_REQ.* FROM HR_VACTIMEOFF_REQ, HREMP WHERE vt_empnbr = ed_empnbr AND VT_REQID IS NOT NULL ";
            // allrejapp turns off the supervisor filter (all = true) and switches on session
            // caching.
            if (allrejapp == true)
            {
                all = true;
                AppDel = true;
            }
            // Placeholders {0} and {1} are added only when this filter applies, so the parameter
            // count varies.
            if (all == false)
            {
                Query += " AND (VT_SUPER = {0} or VT_SUPEREMAIL = {1}) ";
                args.Add(userempnbr);
                args.Add(superemail ?? "");
            }
            if (!viewOwn)
            {
                // The placeholder index follows the number of values already added: {0} when all
                // is true, {2} when the supervisor filter added two values.
                Query = Query + " AND VT_EMPNBR <> {" + args.Count + "}";
                args.Add(loginUser);
            }
            // Pending covers any status other than APPROVED or REJECTED, plus NULL and empty,
            // which NOT IN alone would not match.
            if (approved)
                Query += " AND VT_APPROVED IN ('APPROVED','REJECTED') ";
            else
                Query += " AND (VT_APPROVED NOT IN ('APPROVED','REJECTED') OR VT_APPROVED IS NULL OR VT_APPROVED ='')";
            if (deleted)
                Query += " AND VT_DELFLAG = 1 ";
            else
                Query += " AND (VT_DELFLAG <> 1 or VT_DELFLAG is NULL) ";
            // The department list is inserted literally, after the parameterized conditions.
            if (UseDepartmentSecurity && EmployeeIDsBasedOnDepartmentSecurity.Length > 0)
            {
                Query = Query + " AND VT_EMPNBR IN (" + EmployeeIDsBasedOnDepartmentSecurity + ") ";
            }
            // A sort that IsOrderByList rejects falls back to surname and then newest start date.
            if (Helpers.GetString(sort).Length > 0 && IsOrderByList(sort))
                Query = Query + " order by " + sort;
            else
                Query += " order by ED_SURNAME, vt_from desc";
            if (AppDel)
            {
                // Kept per query and its values, so each set of filters has its own list.
                string key = UserID + "APPROVEDDELETED" + Query + string.Join("|", args);
                // The cached list stays in the session until the session ends. Later calls with
                // the same key return that same list instance, not fresh data.
                List<HR_VACTIMEOFF_REQ> htsession = (List<HR_VACTIMEOFF_REQ>)HttpContext.Current.Session[key];
                if (htsession == null)
                {
                    var T = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query, args.ToArray());
                    if (T == null)
                        return null;
                    htsession = T.ToList();
                    HttpContext.Current.Session[key] = htsession;
                }
                return htsession;
            }
            {
                var R = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query, args.ToArray());
                if (R == null)
                    return null;
                return R.ToList();
            }
        }

        /// <summary>
        /// Returns 0 when the list is null.
        /// </summary>
        public int CountSupervisorRequests(bool approved, bool all, bool deleted, bool allapprej, bool viewOwn, string loginUser)
        {
            List<HR_VACTIMEOFF_REQ> R = GetSupervisorRequests(approved, all, deleted, allapprej, viewOwn, loginUser);
            if (R != null)
                return R.Count;
            return 0;
        }

        /// <summary>
        /// Needs VT_DELFLAG to be explicitly false, so approved rows with a null flag are not
        /// counted, unlike in GetProcessed.
        /// </summary>
        public int CountSupervisorApprovedRequests()
        {
            var val = from reqs in Data
                      where reqs.VT_APPROVED == "APPROVED"
                          && (reqs.VT_DELFLAG.HasValue && reqs.VT_DELFLAG.Value == false)
                      select reqs;
            if (val != null)
                return val.ToList().Count;
            return 0;
        }

        /// <summary>
        /// Same explicit-false rule on the deleted flag, for REJECTED rows.
        /// </summary>
        public int CountSupervisorRejectedRequests()
        {
            var val = from reqs in Data
                      where reqs.VT_APPROVED == "REJECTED"
                          && (reqs.VT_DELFLAG.HasValue && reqs.VT_DELFLAG.Value == false)
                      select reqs;
            if (val != null)
                return val.ToList().Count;
            return 0;
        }

        /// <summary>
        /// Counts Data rows whose deleted flag is true.
        /// </summary>
        public int CountSupervisorDeletedRequests()
        {
            var val = from reqs in Data
                      where reqs.VT_DELFLAG.HasValue && reqs.VT_DELFLAG.Value == true
                      select reqs;
            if (val != null)
                return val.ToList().Count;
            return 0;
        }


        /// <summary>
        /// Includes deleted requests, since GetEmployeeRequests does.
        /// </summary>
        public int CountEmployeeRequest(int empnbr)
        {
            List<HR_VACTIMEOFF_REQ> R = GetEmployeeRequests(empnbr);
            if (R != null)
                return R.Count;
            return 0;
        }

        /// <summary>
        /// Inside the lock it takes the next ID from the context, assigns it and inserts and
        /// submits the row. The work-table copy runs after the lock is released. The return value
        /// is the entity's RefeNo, not the local id.
        /// </summary>
        public int AddRequest(HR_VACTIMEOFF_REQ att)
        {
            int id = 0;
            lock (lockThis)
            {
                id = _ctx.GetNextRequestID();
                att.VT_REQID = id;
                this.InsertOnSubmit(att);
                this.SubmitChanges();
            }
            WorkTable.CopyRequest(id);
            WorkTable.SubmitChanges();
            return att.RefeNo;
        }

        /// <summary>
        /// Returns the same request with ObjectState set by the first check that stops it, in this
        /// order: null input (Detached), end before start, missing supervisor email, zero hours,
        /// unanswered weekend or holiday questions, an existing or overlapping request; otherwise
        /// Unchanged. A one-day weekday request with hours, email and no existing entries ends as
        /// Unchanged with both exclude flags set to false.
        /// </summary>
        public static HR_VACTIMEOFF_REQ ValidateRequest(HR_VACTIMEOFF_REQ req, string entdsp = "H", bool flextTime = false)
        {
            if (req == null)
            {
                // A null input becomes a new detached request, so callers always get an object
                // back.
                req = new HR_VACTIMEOFF_REQ();
                req.ObjectState = ObjectState.Detached;
                return req;
            }
            // VT_FROM and VT_TO must be set, since .Value throws on null.
            if (req.VT_TO.Value < req.VT_FROM.Value)
            {
                req.ObjectState = ObjectState.Dateerror;
                return req;
            }

            if (Helpers.GetString(req.VT_SUPEREMAIL) == "")
            {
                req.ObjectState = ObjectState.NOSuperEmail;
                return req;
            }

            // Only exactly 0 is rejected; negative hours pass as cancellations.
            if (req.VT_HRS.Value == 0)
            {
                req.ObjectState = ObjectState.ZeroHrs;
                return req;
            }
            // Schedule requests are checked against the employee's schedule details, not against
            // plain calendar days.
            if (req.IsScheduleRequest)
            {
                using (ScheduleDetailsRepository sdr = new ScheduleDetailsRepository(true))
                {

                    var sd = sdr.GetScheduleDetails(req.VT_EMPNBR.Value, req.VT_FROM.Value, req.VT_TO.Value);
                    // A range with no working days cannot be requested. The exclude flags are
                    // cleared so the user is asked again on the next attempt.
                    if (sd.WorkingDaysCount == 0)
                    {
                        req.ObjectState = ObjectState.HasNoWorkingDays;
                        req.VT_EXCLUDE_WEEKEND = null;
                        req.VT_EXCLUDE_HOLIDAY = null;
                        return req;
                    }
                    else
                    {
                        //if has schedule and there are weekends found, then show a question for sure. 
                        if (sd.WeekendDaysCount > 0)
                        {
                            // A null flag means the user has not answered yet. A supplied true or
                            // false skips the question.
                            if (req.VT_EXCLUDE_WEEKEND == null)
                            {
                                // The question comes up only when the calendar range really
                                // contains a weekend; otherwise the flag is set to false.
                                if (Helpers.CountWeekends(req.VT_FROM.Value, req.VT_TO.Value) > 0)
                                {
                                    req.ObjectState = ObjectState.HasWeekend;
                                    return req;
                                }
                                else req.VT_EXCLUDE_WEEKEND = false;
                            }
                        }
                        else req.VT_EXCLUDE_WEEKEND = false;

                        //if has schedule and there are holiday found, then show a question for sure. 
                        if (sd.HolidaysCount > 0)
                        {
                            // Same pattern for holidays, using the employee-specific holiday
                            // count.
                            if (req.VT_EXCLUDE_HOLIDAY == null)
                            {
                                if (Helpers.CountHolidays(req.VT_EMPNBR.Value, req.VT_FROM.Value, req.VT_TO.Value) > 0)
                                {
                                    req.ObjectState = ObjectState.HasHoliday;
                                    return req;
                                }
                                else req.VT_EXCLUDE_HOLIDAY = false;
                            }
                        }
                        else req.VT_EXCLUDE_HOLIDAY = false;

                    }
                }

            }
            else
            {
                // Without a schedule, the questions depend only on calendar weekends and the
                // employee's holidays in the range.
                if (req.VT_EXCLUDE_WEEKEND == null)
                {
                    if (Helpers.CountWeekends(req.VT_FROM.Value, req.VT_TO.Value) > 0)
                    {
                        req.ObjectState = ObjectState.HasWeekend;
                        return req;
                    }
                    else
                        req.VT_EXCLUDE_WEEKEND = false;
                }

                // Holiday question for non-schedule requests; answered or irrelevant cases leave
                // the flag non-null.
                if (req.VT_EXCLUDE_HOLIDAY == null)
                {
                    if (Helpers.CountHolidays(req.VT_EMPNBR.Value, req.VT_FROM.Value, req.VT_TO.Value) > 0)
                    {
                        req.ObjectState = ObjectState.HasHoliday;
                        return req;
                    }
                    else
                        req.VT_EXCLUDE_HOLIDAY = false;
                }

            }

            // We need to validate no multiple requests
            string s = "";
            // By here both exclude flags are non-null, because each was either supplied or set to
            // false above, so the .Value reads do not throw. The check runs in a separate
            // read-only repository.
            using (RequestRepository RR = new RequestRepository(true))
            {
                s = RR.CheckRequestWithWorkTable(req.VT_EMPNBR.Value, Convert.ToDouble(req.VT_HRS.Value), req.VT_REASON,
                    req.VT_FROM.Value, req.VT_TO.Value, req.VT_ISSCHEDULEREQ.Value, req.IsOverride,
                    req.VT_EXCLUDE_HOLIDAY.Value, req.VT_EXCLUDE_WEEKEND.Value);
                // "D" means the request already exists, "DA" that an approved one covers it, and
                // "O" a partial overlap; "NF" falls through to Unchanged.
                if (s == "D")
                {
                    req.ObjectState = ObjectState.RequestExist;
                    return req;
                }
                else if (s == "DA")
                {
                    req.ObjectState = ObjectState.APPROVED;
                    return req;
                }
                else if (s == "O")
                {
                    req.ObjectState = ObjectState.Overlaps;
                    return req;
                }
            }

            req.ObjectState = ObjectState.Unchanged;
            return req;
        }

        /// <summary>
        /// Returns true only when both dates fall inside the employee's vacation year, inclusive.
        /// Parsing and any error both lead to false, with the error logged.
        /// </summary>
        public bool IsWithinVacationYear(int empnbr, string d1, string d2)
        {
            try
            {
                try
                {
                    // The thread culture is switched to the session's "MyCulture" before parsing,
                    // so d1, d2 and the vacation-year strings must be in that culture's format.
                    // The change stays on the thread after this method returns.
                    System.Threading.Thread.CurrentThread.CurrentCulture
                    = (System.Globalization.CultureInfo)Context.Session["MyCulture"];
                    System.Threading.Thread.CurrentThread.CurrentUICulture = (CultureInfo)Context.Session["MyCulture"];
                }
                catch (Exception e)
                {
                    // Falls back to en-US when the session has no culture or the cast fails.
                    var culture1 = new System.Globalization.CultureInfo("en-US");
                    System.Threading.Thread.CurrentThread.CurrentCulture = culture1;
                    System.Threading.Thread.CurrentThread.CurrentUICulture = culture1;
                }


                using (EmployeeRepository E = new EmployeeRepository(true))
                {
                    // Element 0 is taken as the vacation-year start and element 1 as its end.
                    string[] vy = E.GetEmployeeVacationYear(empnbr);
                    DateTime vyf = DateTime.Parse(vy[0]);
                    DateTime vyt = DateTime.Parse(vy[1]);

                    if (DateTime.Parse(d1) < vyf || DateTime.Parse(d1) > vyt)
                        return false;
                    if (DateTime.Parse(d2) < vyf || DateTime.Parse(d2) > vyt)
                        return false;
                }
                return true;
            }
            catch (Exception e)
            {
                log.Error("IsWithinVacationYear>>" + e.Message + "-" + e.Source + " - " + e.StackTrace);
                return false;
            }
        }

        /// <summary>
        /// Builds a repository whose login employee number is the request's VT_SUPER and whose user
        /// is VT_LUSER, then adds the request through AddRequestByCopy. A null VT_EMPNBR or
        /// VT_SUPER throws. The return value is always "".
        /// </summary>
        public string MakeTimeRequest(HR_VACTIMEOFF_REQ att, string sn)
        {
            using (RequestRepository RR = new RequestRepository(sn, att.VT_EMPNBR.Value.ToString(), att.VT_SUPER.Value.ToString(), att.VT_SUPEREMAIL, att.VT_LUSER))
            {
                att.VT_COMPNO = "001";
                RR.AddRequestByCopy(att);
            }
            return "";
        }

        /// <summary>
        /// Builds a where clause for active requests, optionally by employee, dates or reference
        /// number. It limits the clause to employees the user may see, runs it through GetRequests
        /// and then filters the rows again in memory for supervisor addressing, submitted status
        /// and vacation or time rights. An employee-based user only ever sees their own employee
        /// number.
        /// </summary>
        public static List<HR_VACTIMEOFF_REQ> SearchActiveRequests(string refno, string empnbr,
            string f, string t, string userid, int loginEmpnbr, string loginUserEmail,
            bool UseDepartmentSecurity, bool SubmittedOnly, bool vacRight, bool reqRight)
        {
            using (RequestRepository R = new RequestRepository(true))
            {
                bool belongs = UsersRepository.IsEmployeeBased(userid);
                // An employee-based user with no employee given searches their own requests.
                if (belongs && empnbr == null)
                    empnbr = loginEmpnbr.ToString();

                string sWhr = "(VT_DELFLAG IS NULL OR VT_DELFLAG = 0) ";

                // Non-numeric employee values are ignored rather than inserted.
                if (Helpers.IsNumeric(empnbr))
                    sWhr = sWhr + " AND VT_EMPNBR = " + empnbr;
                // Keeps requests whose range contains f, or contains t, or whose start or end
                // falls between f and t, all within one parenthesized group.
                if (Helpers.IsDate(f))
                {
                    sWhr = sWhr + "AND ('" + Helpers.UniversalDate(f) + "' BETWEEN VT_FROM AND VT_TO";
                    if (Helpers.IsDate(t))
                        sWhr = sWhr + " OR '" + Helpers.UniversalDate(t) + "' BETWEEN VT_FROM AND VT_TO ";

                    sWhr = sWhr + " and VT_FROM  between '" + Helpers.UniversalDate(f) + "'and '" + Helpers.UniversalDate(t) + "' or VT_TO between '" + Helpers.UniversalDate(f) + "' and '" + Helpers.UniversalDate(t) + "')";
                }

                // A reference number replaces the whole clause built so far, so the deleted,
                // employee and date conditions are dropped. The employee IN filter below is still
                // appended.
                if (Helpers.GetString(refno) != "")
                {
                    sWhr = " VT_REQID = " + Helpers.GetInt(refno);
                }
                string emps = "";

                // oemps keeps the department-only list for the in-memory check further down,
                // before emps may be widened.
                emps = UsersRepository.GetEmployeeNumberInMyDepartmentSecurity(userid);
                string[] oemps = emps.Split(new char[] { ',' });

                // Users outside both department security and employee-based access get the
                // department list extended with employees whose requests were submitted to them.
                if (!UseDepartmentSecurity && !belongs)
                {
                    emps = EmployeeRepository.GetEmployeeSubmittedToMeAndMyDepartmentSecurity(userid, loginEmpnbr,
               loginUserEmail, emps, "ALL");
                }

                if (belongs)
                {
                    emps = Helpers.IsNumeric(empnbr) ? empnbr : "0";
                }

                // An empty list becomes IN(0), since SQL Server rejects an empty IN().
                sWhr = sWhr + " AND VT_EMPNBR  IN(" + (emps.GetString() == "" ? "0" : emps) + ")";
                // Sorted by VT_EMPNAME. R was built read-only without department settings, so
                // GetRequests adds no second department filter here.
                var T = R.GetRequests(sWhr, "VT_EMPNAME");
                if (T == null) return null;

                if (!UseDepartmentSecurity && ! belongs)
                {
                    // Keeps rows of employees in the original department list, or rows addressed
                    // to the login user by number or email.
                    var E = from ar in T where oemps.Contains(ar.VT_EMPNBR.Value.ToString())
                            || oemps.Contains(ar.VT_EMPNBR.Value.ToString()) || (ar.VT_SUPER==loginEmpnbr) 
                                || (ar.VT_SUPEREMAIL == loginUserEmail) orderby ar.VT_EMPNAME select ar;
                    if (E == null)
                        return null;

                    T = E.ToList();
                }

                // Submitted-only keeps SUBMITTED, RESUBMITTED, empty and null statuses; REJECTED
                // and APP/FWD are left out here, unlike in GetEmployeeRequestsByStatus.
                if (SubmittedOnly)
                {
                    List<string> statuses = null;
                    statuses = new List<string>()
                            {
                                "SUBMITTED",
                                "RESUBMITTED", "" ,null
                            };
                    var E = from ar in T.ToList()
                            where statuses.Contains(ar.VT_APPROVED)
                            orderby ar.VT_EMPNAME
                            select ar;

                    if (E == null)
                        return null;

                    T = E.ToList();
                }

                // Applied only when at least one right is missing: vacation rights keep
                // VAC-prefixed reasons, time rights keep the rest, and neither gives an empty
                // list.
                if (!vacRight || !reqRight)
                {
                    if (vacRight)
                    {
                        var E = from ar in T
                                where ar.VT_REASON.StartsWith("VAC")
                                orderby ar.VT_EMPNAME
                                select ar;

                        if (E == null)
                            return null;

                        T = E.ToList();
                    }
                    else if (reqRight)
                    {
                        var E = from ar in T
                                where !ar.VT_REASON.StartsWith("VAC")
                                orderby ar.VT_EMPNAME
                                select ar;

                        if (E == null)
                            return null;

                        T = E.ToList();

                    }
                    else
                        T = new List<HR_VACTIMEOFF_REQ>();

                }

                return T;
            }
        }

        /// <summary>
        /// Loads every active request and then keeps the one with this id whose employee is in the
        /// user's department security list. SingleOrDefault throws if more than one active row
        /// shares the id.
        /// </summary>
        public HR_VACTIMEOFF_REQ GetActiveRequestById(string user, int id)
        {
            string employees = UsersRepository.GetEmployeeNumberInMyDepartmentSecurity(user);

            var T = (from r in GetAllActive()
                     where r.VT_REQID == id
                     && employees.Split(',').Contains(r.VT_EMPNBR.Value.ToString())
                     select r);

            if (T == null)
                return null;

            log.Debug("Returning the request by id: " + id + " user: " + user);

            return T.SingleOrDefault();
        }

        /// <summary>
        /// Marks the request RESUBMITTED and saves it through UpdateRequest(att, true), which
        /// recomputes days and total hours. The repository uses VT_USERID as its user. The return
        /// value is always "".
        /// </summary>
        public string ResubmitTimeRequest(HR_VACTIMEOFF_REQ att, string sn)
        {
            using (RequestRepository RR = new RequestRepository(sn, att.VT_EMPNBR.Value.ToString(), att.VT_SUPER.Value.ToString(), att.VT_SUPEREMAIL, att.VT_USERID))
            {
                att.VT_APPROVED = "RESUBMITTED";
                att.VT_COMPNO = "001";
                RR.UpdateRequest(att, true);
            }
            return "";
        }

        /// <summary>
        /// Soft-deletes through a separate repository RR and also sets this instance's Serial,
        /// EmpNbr and UserID from the stored row. The deleting user is recorded as the request's
        /// VT_LUSER. An unknown id leaves att null and throws.
        /// </summary>
        public string DeleteTimeRequest(int id, string sn)
        {
            using (RequestRepository RR = new RequestRepository())
            {
                this.Serial = sn;
                HR_VACTIMEOFF_REQ att = RR.GetRequestById(id);
                this.EmpNbr = Helpers.GetString(att.VT_EMPNBR);
                this.UserID = Helpers.GetString(att.VT_LUSER);
                att.VT_DELDATE = DateTime.Now;
                att.VT_DELFLAG = true;
                att.VT_DELUSER = att.VT_LUSER;
                RR.SubmitChanges();

                // A fresh work-table repository copies the now-deleted row, so the work table sees
                // the flag.
                using (WRKRequestRepository WRK = new WRKRequestRepository())
                {
                    WRK.CopyRequest(id);
                    WRK.SubmitChanges();
                }
                log.Info("Request Marked as Deleted");
            }

            return "";
        }

        /// <summary>
        /// Inside the lock it starts from the stored request with att's VT_REQID when one exists,
        /// or from a new entity. It takes the next ID, fills default fields on att, copies them
        /// into that entity and inserts it. The work-table copy follows outside the lock, and
        /// att.RefeNo is returned.
        /// </summary>
        public int AddRequestByCopy(HR_VACTIMEOFF_REQ att)
        {
            int id = 0;
            int reqid = att.VT_REQID == null ? 0 : att.VT_REQID.Value;
            lock (lockThis)
            {
                HR_VACTIMEOFF_REQ aReq = GetRequestById(reqid);
                if (aReq == null)
                    aReq = new HR_VACTIMEOFF_REQ();

                id = _ctx.GetNextRequestID();

                // Reasons starting with VAC are stored as VT_VACTIME "1" and all others as "2";
                // ValidateRequestForApproval reads this field. A null reason throws here.
                if (att.VT_REASON.StartsWith("VAC"))
                    att.VT_VACTIME = "1";
                else att.VT_VACTIME = "2";
                att.VT_APPROVED = "SUBMITTED";
                att.VT_COMPNO = "001";

                if (att.VT_EMPCOMM == null)
                    att.VT_EMPCOMM = "";

                // These stamps are overwritten by CopyValues with its own current time and today's
                // request date.
                att.VT_LDATE = DateTime.Now.Date;
                att.VT_LTIME = DateTime.Now.ToShortTimeString();
                att.VT_REASON_TABL = "ADRE";
                att.VT_REQTRACKING = "MVC";
                att.VT_SHIFT = "FD";

                att.VT_INCID = false;
                att.VT_ISCANCELED = false;
                att.VT_CHRGCODE = "";

                log.Debug("Next ID: " + id);

                att.VT_REQID = id;

                // att and aReq both get the new id; CopyValues does not copy VT_REQID, so it has
                // to be set on aReq directly.
                aReq.VT_REQID = id;
                CopyValues(att, aReq);
                aReq.VT_APPROVED = "SUBMITTED";
                aReq.VT_ISCANCELED = false;
                aReq.VT_ISWRKLOGGED = true;

                //special logic here.
                if (Serial == "S/N - 2411W")
                {
                    // For this one serial value, FX+ and FX- requests get a banked-hours expiry 30
                    // days after VT_FROM.
                    if (aReq.VT_REASON == "FX+" || aReq.VT_REASON == "FX-")
                    {
                        aReq.VT_BANKHRS_EXP = aReq.VT_FROM.Value.AddDays(30d);
                    }
                }

                log.Debug("Copy done");

                // Pending changes are submitted first, so the insert below goes in a later
                // SubmitChanges of its own.
                this.SubmitChanges();
                this.InsertOnSubmit(aReq);

                this.SubmitChanges();
                log.Debug("Insert Done");
            }
            // The work table is updated only after the main insert has been submitted.
            WorkTable.CopyRequest(id);
            WorkTable.SubmitChanges();

            return att.RefeNo;
        }

        /// <summary>
        /// copy = false takes the attach path. Otherwise it loads the stored row, recomputes
        /// VT_DAYSTOTAL and VT_TOTHRS with the calendar formula (the schedule flag passed is
        /// false), copies att into the stored row with status and user, submits and then copies the
        /// row to the work table. Five days with two weekend days excluded at 8 hours give 3 days
        /// and 24 hours.
        /// </summary>
        public int UpdateRequest(HR_VACTIMEOFF_REQ att, bool copy)
        {
            if (copy == false) return UpdateRequest(att);
            int id;
            id = att.VT_REQID == null ? 0 : att.VT_REQID.Value;
            try
            {
                HR_VACTIMEOFF_REQ req = GetRequestById(id);

                // Both exclude flags must be non-null, as ValidateRequest leaves them.
                double[] dcnt = GetDaysCountAndComputerHoursByID(att.VT_EMPNBR.Value, att.VT_FROM.Value, att.VT_TO.Value, Convert.ToDouble(att.VT_HRS.Value), att.VT_EXCLUDE_HOLIDAY.Value, att.VT_EXCLUDE_WEEKEND.Value, false);
                att.VT_DAYSTOTAL = (int)dcnt[0];
                att.VT_TOTHRS = (decimal)dcnt[1];
                att.VT_INCID = false;



                att.VT_LDATE = DateTime.Now.Date;
                att.VT_LTIME = DateTime.Now.ToShortTimeString();
                att.VT_REASON_TABL = "ADRE";

                att.VT_REQTRACKING = "MVC";


                // CopyValues does not copy VT_APPROVED, so status and user are set on the next
                // lines.
                CopyValues(att, req);

                req.VT_APPROVED = att.VT_APPROVED;
                req.VT_LUSER = att.VT_LUSER;

                SubmitChanges();
            }
            catch (Exception E)
            {
                // Errors are logged and rethrown, and the work-table copy is skipped.
                log.Error(E.Message + " - " + E.Source + " - " + E.StackTrace);
                throw E;
            }

            WorkTable.CopyRequest(id);
            WorkTable.SubmitChanges();

            return id;
        }

        /// <summary>
        /// Copies att onto the stored row without recomputing totals and without carrying over the
        /// status, then refreshes the work table. A failure is logged and rethrown.
        /// </summary>
        public int UpdateRequestByCopy(HR_VACTIMEOFF_REQ att)
        {
            int id;
            id = att.VT_REQID == null ? 0 : att.VT_REQID.Value;
            try
            {
                HR_VACTIMEOFF_REQ req = GetRequestById(id);
                CopyValues(att, req);
                SubmitChanges();
            }
            catch (Exception E)
            {
                log.Error(E.Message + " - " + E.Source + " - " + E.StackTrace);
                throw;
            }

            WorkTable.CopyRequest(id);
            WorkTable.SubmitChanges();

            return id;
        }

        /// <summary>
        /// Attaches a detached entity and refreshes it with KeepCurrentValues, so LINQ to SQL loads
        /// the database values as originals and submits only the changed columns. If Attach throws
        /// because the entity is already tracked by this context, the error is ignored and the
        /// submit goes ahead; otherwise it is rethrown.
        /// </summary>
        public int UpdateRequest(HR_VACTIMEOFF_REQ att)
        {
            int id;
            id = att.VT_REQID == null ? 0 : att.VT_REQID.Value;
            try
            {
                _ctx.HR_VACTIMEOFF_REQs.Attach(att);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, att);
            }
            catch (Exception E) { if (_ctx.HR_VACTIMEOFF_REQs.GetOriginalEntityState(att) == null) throw; }

            _ctx.SubmitChanges();

            WorkTable.CopyRequest(id);
            WorkTable.SubmitChanges();

            return id;
        }

        /// <summary>
        /// Sets the deleted flag, this instance's UserID and today's date without a time, then
        /// refreshes the work table. An unknown id throws, and the return value is always 1.
        /// </summary>
        public int SoftDelete(int id)
        {
            HR_VACTIMEOFF_REQ att = GetRequestById(id);
            att.VT_DELFLAG = true;
            att.VT_DELUSER = this.UserID;
            att.VT_DELDATE = DateTime.Now.Date;
            this.SubmitChanges();

            WorkTable.CopyRequest(id);
            WorkTable.SubmitChanges();

            return 1;
        }

        /// <summary>
        /// Removes the row through the base DeleteOnSubmit overload and then deletes its work
        /// entries by RefeNo, so the work table loses them too.
        /// </summary>
        public int DeleteRequest(int id)
        {
            HR_VACTIMEOFF_REQ att = GetRequestById(id);
            this.DeleteOnSubmit(att, false);
            this.SubmitChanges();

            WorkTable.DeleteWrkRequests(att.RefeNo);
            WorkTable.SubmitChanges();

            return 1;
        }

        /// <summary>
        /// Records a cancellation as a new mirror request with negated hours, linked to the
        /// original through VT_PARREQID. The original is marked canceled and logged. An 8-hour
        /// request with VT_TOTHRS 24 gets a mirror of -8 and -24. An unknown id returns the id
        /// unchanged.
        /// </summary>
        public int CancelRequest(int id, string c = "")
        {
            HR_VACTIMEOFF_REQ att = GetRequestById(id);
            if (att == null)
                return id;

            HR_VACTIMEOFF_REQ nreq = new HR_VACTIMEOFF_REQ();
            // CopyValues leaves VT_REQID, VT_PARREQID and the status alone, so the mirror gets
            // those set explicitly below.
            this.CopyValues(att, nreq);
            nreq.VT_HRS = nreq.VT_HRS == null ? null : nreq.VT_HRS * -1;
            nreq.VT_TOTHRS = Convert.ToDecimal(Helpers.GetDouble(nreq.VT_TOTHRS) * -1);
            att.VT_ISCANCELED = true;
            att.VT_ISWRKLOGGED = true;
            nreq.VT_ISCANCELED = false;
            nreq.VT_ISWRKLOGGED = true;
            nreq.VT_EMPCOMM = c;
            nreq.VT_SUPERCOMM = "";
            nreq.VT_PARREQID = id;
            nreq.VT_APPROVED = "SUBMITTED";

            int nid = 0;

            // nid is always 0 here, so AddRequest always runs. Its SubmitChanges on this
            // repository also saves the VT_ISCANCELED change made to the original above.
            if (nid == 0)
                nid = this.AddRequest(nreq);

            if (nid == id)
                return id;
            return nid;
        }

        /// <summary>
        /// Keeps rows whose deleted flag is false or null, loading them all into memory.
        /// </summary>
        public List<HR_VACTIMEOFF_REQ> GetAllActive()
        {
            var R = from r in GetAll() where (r.VT_DELFLAG.Value == false || r.VT_DELFLAG.Value == null) select r;
            if (R == null)
                return null;
            return R.ToList();
        }

        /// <summary>
        /// Relogs every active request that has not yet been copied to the work table.
        /// </summary>
        public int ResetWorkTable()
        {
            return LogOldRequests(0, true);
        }

        /// <summary>
        /// Relogs only this employee's requests.
        /// </summary>
        public int ResetWorkTable(int empnbr)
        {
            return LogOldRequests(empnbr, false);
        }

        /// <summary>
        /// For each active request with a reason that is not yet marked VT_ISWRKLOGGED, it removes
        /// old work entries (a missing key is ignored), marks the request logged and copies it into
        /// the work table, submitting once per request. A final SubmitChanges saves the logged
        /// flags. The return value is the number of requests handled, since rs is overwritten with
        /// T.Count.
        /// </summary>
        public int LogOldRequests(int empnbr, bool all)
        {
            List<HR_VACTIMEOFF_REQ> T = null;
            if (all)
                T = GetAllActive();
            else
                T = GetEmployeeRequests(empnbr);

            var K = from req in T
                    where (!req.VT_DELFLAG.HasValue || req.VT_DELFLAG.Value == false) &&
                          (!req.VT_ISWRKLOGGED.HasValue || req.VT_ISWRKLOGGED.Value == false)
                          && req.VT_REASON != null && req.VT_REASON != ""
                    select req;
            T = K.ToList();
            int c = 0;
            int rs = 0;
            foreach (HR_VACTIMEOFF_REQ r in T)
            {
                // Requests without a VT_REQID are marked logged but not copied.
                c = r.VT_REQID == null ? 0 : r.VT_REQID.Value;
                try
                {
                    if (c > 0)
                        WorkTable.DeleteWrkRequest(c);
                }
                catch (PrimaryKeyNotFoundException PNFE)
                { }

                r.VT_ISWRKLOGGED = true;
                if (c > 0)
                {
                    // In the all-requests mode the employee number passed to CopyRequest is taken
                    // from each request.
                    if (all) empnbr = r.VT_EMPNBR.Value;
                    rs += WorkTable.CopyRequest(c, empnbr, true);
                    WorkTable.SubmitChanges();
                }
            }

            SubmitChanges();
            rs = T.Count();
            return rs;
        }

        /// <summary>
        /// Copies the listed fields from r onto wr and stamps wr with the current date and time,
        /// this instance's UserID and today as VT_REQDATE. VT_REQID, VT_APPROVED, VT_DELFLAG,
        /// VT_ISCANCELED, VT_ISWRKLOGGED, VT_PARREQID and VT_SUPERCOMM are not copied, so callers
        /// set them themselves where needed.
        /// </summary>
        void CopyValues(HR_VACTIMEOFF_REQ r, HR_VACTIMEOFF_REQ wr)
        {
            DateTime d1 = DateTime.Now;
            wr.VT_ADD_REQSTATUS = r.VT_ADD_REQSTATUS;
            wr.VT_CHRGCODE = r.VT_CHRGCODE;
            wr.VT_COMPNO = r.VT_COMPNO;
            wr.VT_FROM = r.VT_FROM;
            wr.VT_TO = r.VT_TO;
            wr.VT_EMPEMAIL = r.VT_EMPEMAIL;
            wr.VT_EMPNAME = r.VT_EMPNAME;
            wr.VT_EMPNBR = r.VT_EMPNBR;
            wr.VT_FTIME = r.VT_FTIME;
            wr.VT_HRS = r.VT_HRS;
            wr.VT_INCID = r.VT_INCID;
            wr.VT_LDATE = d1;
            wr.VT_LTIME = d1.ToShortTimeString();
            wr.VT_LUSER = this.UserID;
            wr.VT_REASON = r.VT_REASON;
            wr.VT_REASON_TABL = r.VT_REASON_TABL;
            wr.VT_REQDATE = d1.Date;
            wr.VT_SHIFT = r.VT_SHIFT;
            wr.VT_SUPER = r.VT_SUPER;
            wr.VT_SUPEREMAIL = r.VT_SUPEREMAIL;
            wr.VT_SUPERNAME = r.VT_SUPERNAME;
            wr.VT_TTIME = r.VT_TTIME;
            wr.VT_USERID = r.VT_USERID;
            wr.VT_VACTIME = r.VT_VACTIME;
            wr.VT_BANKHRS_EXP = r.VT_BANKHRS_EXP;
            wr.VT_EXCLUDE_HOLIDAY = r.VT_EXCLUDE_HOLIDAY;
            wr.VT_EXCLUDE_WEEKEND = r.VT_EXCLUDE_WEEKEND;
            wr.VT_RULESUMMARY = r.VT_RULESUMMARY;
            wr.VT_EMPCOMM = r.VT_EMPCOMM;
            wr.VT_GLNO = r.VT_GLNO;
            wr.VT_PAYROLL_ID = r.VT_PAYROLL_ID;
            wr.VT_VACOUTS = r.VT_VACOUTS;
            wr.VT_ISSCHEDULEREQ = r.VT_ISSCHEDULEREQ;
            wr.VT_TOTHRS = r.VT_TOTHRS;
            wr.VT_DAYSTOTAL = r.VT_DAYSTOTAL;
            wr.VT_REQTRACKING = r.VT_REQTRACKING;
        }

        /// <summary>
        /// Counts the employee's active requests whose VT_ISWRKLOGGED is not true, that is,
        /// requests still waiting to be copied to the work table.
        /// </summary>
        public int CountWrkTableLogged(int empnbr)
        {
            var R = from r in GetEmployeeRequests(empnbr)
                    where (r.VT_DELFLAG.HasValue == false
                        || r.VT_DELFLAG.Value == false) && (r.VT_ISWRKLOGGED.HasValue == false
                        || r.VT_ISWRKLOGGED.Value == false)
                    select r;
            if (R == null)
                return 0;
            return R.ToList().Count;
        }

        /// <summary>
        /// True when no active request of the employee is still waiting to be logged.
        /// </summary>
        public bool HasPreviousRequestLogged(int empnbr)
        {
            if (CountWrkTableLogged(empnbr) > 0)
                return false;
            return true;
        }

        /// <summary>
        /// Checks, for every day in d1..d2 that is not an excluded weekend or holiday, that
        /// attendance for this reason already holds at least the requested hours in absolute value.
        /// With a schedule the day's scheduled hours are used. If 8 hours are asked and only 6 are
        /// booked on one day, the result is false; errors are rethrown.
        /// </summary>
        public bool HasPositiveRequest(int empnbr, double hrs, string reason, DateTime d1, DateTime d2,
            bool hasSchedule, bool overRide, bool xH, bool xW)
        {
            string Q = "";
            double wrkdhrs = 0;
            double totalRequest = 0;
            ScheduleDetailsRepository sdr = null;
            DataTable dt = null;
            bool isNeg = hrs < 0 ? true : false;

            if (hasSchedule)
            {
                sdr = new ScheduleDetailsRepository(true);
                dt = sdr.GetTableOfScheduledDays(empnbr, d1, d2, xH, xW, hrs, hasSchedule, overRide);
            }


            try
            {
                for (DateTime i = d1; i <= d2; i = i.AddDays(1))
                {
                    if (hasSchedule)
                    {
                        totalRequest = sdr.GetHours(i, dt);
                        // Scheduled hours take the request's sign, but the comparison below uses
                        // the absolute value anyway.
                        if (isNeg) totalRequest = totalRequest * -1;
                    }
                    else totalRequest = hrs;

                    // Weekends and holidays are skipped only when the matching exclude flag is
                    // set.
                    bool hasW = xW == true ? Helpers.HasWeekend(i, i) : false;
                    bool hasH = xH == true ? HolidayObject.IsHoliday(i, empnbr) : false;


                    if (!hasH && !hasW)
                    {
                        // The reason has its quotes doubled before being embedded, and the
                        // employee number is an int.
                        Q = "SELECT SUM(AD_HRS) Total " +
                                " FROM HR_ATTENDANCE " +
                                "WHERE AD_EMPNBR = " + empnbr + " AND AD_REASON = '" + Helpers.GetString(reason).Replace("'", "''") + "' " +
                                "AND AD_DOA = '" + Helpers.UniversalDate(i) + "'";

                        wrkdhrs = Helpers.GetDouble(DBObject.ExecuteScalar(Q));

                        // The first short day ends the check with false.
                        if (wrkdhrs < Math.Abs(totalRequest))
                        {
                            return false;
                        }
                    }
                }
                return true;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>
        /// True when the stored request has an empty VT_RULESUMMARY. An unknown id or any exception
        /// gives false.
        /// </summary>
        public bool IsPre41Request(int rid)
        {
            try
            {
                HR_VACTIMEOFF_REQ thisreq = GetRequestById(rid);
                if (thisreq == null)
                    return false;
                if (Helpers.GetString(thisreq.VT_RULESUMMARY).Trim().Length == 0)
                    return true;

                return false;

            }
            catch (Exception E)
            {

            }
            return false;
        }

        /// <summary>
        /// True only when ValidateRequestForApproval returns exactly "OK".
        /// </summary>
        public bool IsValidateRequestForApproval(int rid)
        {
            if (ValidateRequestForApproval(rid) == "OK")
                return true;
            return false;
        }

        /// <summary>
        /// Returns "F" for an unknown request, "OK" when no day of the range already has
        /// conflicting attendance, or a newline-separated list of conflicting days in "MMMM dd,
        /// yyyy" form. Without a schedule, a cancellation of -8 over a day already holding 8 VAC
        /// hours gives 8 + -8 = 0, so that day is not listed; an 8-hour request over the same day
        /// lists it.
        /// </summary>
        public string ValidateRequestForApproval(int rid)
        {
            string msg = "";
            try
            {
                HR_VACTIMEOFF_REQ thisreq = GetRequestById(rid);
                if (thisreq == null)
                    return "F";

                bool xh = thisreq.VT_EXCLUDE_HOLIDAY.Value;
                bool xw = thisreq.VT_EXCLUDE_WEEKEND.Value;

                string ssql = "";
                ScheduleDetailsRepository sdr = null;
                DataTable dt = null;
                bool isNeg = thisreq.VT_HRS.Value < 0 ? true : false;
                double wrkdhrs = Math.Abs(Helpers.GetDouble(thisreq.VT_HRS.Value));

                // The schedule flag is read from the rule summary text, ignoring case.
                bool hasSchedule = Helpers.GetString(thisreq.VT_RULESUMMARY).ToUpper().Contains(("HasSchedule=True").ToUpper());

                DateTime? f = thisreq.VT_FROM;
                DateTime? to = thisreq.VT_TO;
                double hours = Helpers.GetDouble(thisreq.VT_HRS);
                int empnbr = thisreq.VT_EMPNBR.Value;

                if (hasSchedule)
                {
                    sdr = new ScheduleDetailsRepository(true);
                    dt = sdr.GetTableOfScheduledDays(Helpers.GetInt(thisreq.VT_EMPNBR), f.Value, to.Value,
                        thisreq.VT_EXCLUDE_HOLIDAY.HasValue ? thisreq.VT_EXCLUDE_HOLIDAY.Value : false,
                        thisreq.VT_EXCLUDE_WEEKEND.HasValue ? thisreq.VT_EXCLUDE_WEEKEND.Value : false,
                        Helpers.GetDouble(thisreq.VT_HRS.Value),
                            hasSchedule, thisreq.IsOverride);
                }

                double workingHours = wrkdhrs;
                DateTime start = f.Value;
                DateTime end = to.Value;
                int empr = empnbr;
                string reason = Helpers.GetString(thisreq.VT_REASON).Replace("'", "''");

                for (DateTime i = start; i <= end; i = i.AddDays(1))
                {

                    if (hasSchedule)
                    {
                        // With a schedule, the day's scheduled hours replace the request's hours
                        // for the netting below.
                        hours = sdr.GetHours(i, dt);
                        
                    }

                    ssql = "SELECT Count(*) as RESULT ";
                    ssql += " FROM HR_ATTENDANCE ";
                    ssql += " WHERE AD_EMPNBR=" + empr;
                    // When VT_VACTIME is "1", existing attendance is looked up under reason VAC
                    // whatever the request's own reason code is.
                    if (thisreq.VT_VACTIME == "1")
                    {
                        ssql = ssql + " AND AD_REASON = 'VAC' ";
                    }
                    else ssql = ssql + " AND AD_REASON = '" + reason + "'";
                    ssql = ssql + " AND AD_DOA='" + Helpers.UniversalDate(i) + "'";


                    // This first scalar holds the number of matching attendance rows for the day,
                    // not hours.
                    workingHours = Helpers.GetDouble(DBObject.ExecuteScalar(ssql));

                    ssql = "SELECT sum(AD_HRS) as RESULT ";
                    ssql += " FROM HR_ATTENDANCE ";
                    ssql += " WHERE AD_EMPNBR=" + empr;
                    if (thisreq.VT_VACTIME == "1")
                    {
                        ssql = ssql + " AND AD_REASON = 'VAC' ";
                    }
                    else ssql = ssql + " AND AD_REASON = '" + reason + "'";
                    ssql = ssql + " AND AD_DOA='" + Helpers.UniversalDate(i) + "'";


                    // This second scalar holds the sum of the attendance hours for the day.
                    double totalAttCount = Helpers.GetDouble(DBObject.ExecuteScalar(ssql));

                    // Only days that already have attendance rows get the negative request hours
                    // added, which nets a cancellation against what it removes.
                    if (workingHours > 0)
                    {
                        if (isNeg)
                        {
                            totalAttCount += hours;
                        }
                    }

                    // Any nonzero net hours mark the day as a conflict.
                    if (totalAttCount != 0) msg = msg + i.ToString("MMMM dd, yyyy") + "\n";

                }

                if (msg == "") msg = "OK";
                return msg;

            }
            catch (Exception e)
            {
                log.Error(e.Message);
                throw e;
            }
        }

        /// <summary>
        /// Computes from the given values rather than from a stored request.
        /// </summary>
        public double ComputeTotalHours(int empnbr, double hours, string d1, string d2,
            bool xh, bool xw, bool hasSchedule)
        {
            return ComputeTotalHours(0, empnbr, hours, d1, d2, xh, xw, hasSchedule);

        }
        /// <summary>
        /// Computes from the stored request with this id.
        /// </summary>
        public double ComputeTotalHours(int rid)
        {
            return ComputeTotalHours(rid, 0, 0, "", "", false, false, false);
        }

        /// <summary>
        /// Day count is the inclusive calendar days minus holidays and weekends when each is
        /// excluded, and hours are days times hours per day. Seven days with two weekend days and
        /// one weekday holiday, both excluded, at 8 hours give 4 days and 32 hours. With a schedule
        /// the day count comes from the schedule, hours stay the per-request figure, and null comes
        /// back when the calendar count is 0 or less.
        /// </summary>
        public double[] GetDaysCountAndComputerHoursByID(int _empnbr, DateTime dd1, DateTime dd2, double _hours,
            bool _xH, bool _xW, bool _hasSechedule)
        {
            int tot = dd2.Subtract(dd1).Days + 1; //total days requested
            int w = Helpers.CountWeekends(dd1, dd2); // weekends
            int hd = Helpers.CountHolidays(_empnbr, dd1, dd2); // holidays

            if (_xH)
                tot -= hd;

            if (_xW)
                tot -= w;


            // Without a schedule the total grows linearly with the day count.
            double totalhours = tot * _hours;

            double[] vals = { tot, totalhours };

            if (_hasSechedule)
            {
                vals[0] = GetDaysCountSchedule(_empnbr, dd1, dd2, _hours, _xH, _xW, _hasSechedule);
                vals[1] = _hours;

                if (tot <= 0) return null;

                return vals;

            }

            return vals;
        }

        /// <summary>
        /// Same calculation read from an entity. Null input returns null, and both exclude flags
        /// must be non-null.
        /// </summary>
        public double[] GetDaysCountAndComputerHoursByID(HR_VACTIMEOFF_REQ tr)
        {
            if (tr == null) return null;

            int empnbr = tr.VT_EMPNBR.Value;
            DateTime d1 = tr.VT_FROM.Value.Date;
            DateTime d2 = tr.VT_TO.Value.Date;

            bool xH = tr.VT_EXCLUDE_HOLIDAY.Value;
            bool xW = tr.VT_EXCLUDE_WEEKEND.Value;
            bool hasSchedule = Helpers.GetString(tr.VT_RULESUMMARY).ToUpper().Contains(("HasSchedule=True").ToUpper());
            double hours = Helpers.GetDouble(tr.VT_HRS.Value);

            int tot = d2.Subtract(d1).Days + 1; //total days requested
            int w = Helpers.CountWeekends(d1, d2); // weekends
            int hd = Helpers.CountHolidays(empnbr, d1, d2); // holidays

            if (xH)
                tot -= hd;

            if (xW)
                tot -= w;


            double totalhours = tot * hours;

            double[] vals = { tot, totalhours };

            if (hasSchedule)
            {
                vals[0] = GetDaysCountSchedule(tr);
                vals[1] = hours;

                if (tot <= 0) return null;

                return vals;

            }

            return vals;
        }

        /// <summary>
        /// Same calculation after loading the request. An id of 0 or an unknown id returns null.
        /// </summary>
        public double[] GetDaysCountAndComputerHoursByID(int rid)
        {
            HR_VACTIMEOFF_REQ tr = null;

            if (rid == 0) return null;

            tr = GetRequestById(rid);

            if (tr == null) return null;

            int empnbr = tr.VT_EMPNBR.Value;
            DateTime d1 = tr.VT_FROM.Value.Date;
            DateTime d2 = tr.VT_TO.Value.Date;

            bool xH = tr.VT_EXCLUDE_HOLIDAY.Value;
            bool xW = tr.VT_EXCLUDE_WEEKEND.Value;
            bool hasSchedule = Helpers.GetString(tr.VT_RULESUMMARY).ToUpper().Contains(("HasSchedule=True").ToUpper());
            double hours = Helpers.GetDouble(tr.VT_HRS.Value);

            int tot = d2.Subtract(d1).Days + 1; //total days requested
            int w = Helpers.CountWeekends(d1, d2); // weekends
            int hd = Helpers.CountHolidays(empnbr, d1, d2); // holidays


            if (xH)
                tot -= hd;

            if (xW)
                tot -= w;


            double totalhours = tot * hours;

            double[] vals = { tot, totalhours };

            if (hasSchedule)
            {
                vals[0] = GetDaysCountSchedule(rid);
                vals[1] = hours;

                if (tot <= 0) return null;

                return vals;

            }

            return vals;
        }

        /// <summary>
        /// Loads the request and returns the schedule's working-day count minus the schedule's
        /// holiday and weekend counts when each is excluded. It returns 0 for id 0, unknown
        /// requests or requests without a schedule, and the stored VT_DAYSTOTAL when no schedule
        /// details come back.
        /// </summary>
        int GetDaysCountSchedule(int rid)
        {
            HR_VACTIMEOFF_REQ tr = null;
            ScheduleDetails sd = null;

            if (rid == 0) return 0;

            tr = GetRequestById(rid);

            if (tr == null) return 0;



            int empnbr = tr.VT_EMPNBR.Value;
            DateTime d1 = tr.VT_FROM.Value.Date;
            DateTime d2 = tr.VT_TO.Value.Date;

            bool xH = tr.VT_EXCLUDE_HOLIDAY.Value;
            bool xW = tr.VT_EXCLUDE_WEEKEND.Value;
            bool hasSchedule = Helpers.GetString(tr.VT_RULESUMMARY).ToUpper().Contains(("HasSchedule=True").ToUpper());
            double hours = Helpers.GetDouble(tr.VT_HRS.Value);

            if (!hasSchedule) return 0;

            ScheduleDetailsRepository sdr = new ScheduleDetailsRepository(true);
            sd = sdr.GetScheduleDetails(tr.VT_EMPNBR.Value, tr.VT_FROM.Value, tr.VT_TO.Value);

            if (sd == null) return Helpers.GetInt(tr.VT_DAYSTOTAL.Value);

            DateTime r1 = Convert.ToDateTime(tr.VT_FROM.Value);
            DateTime r2 = Convert.ToDateTime(tr.VT_TO.Value);

            int w = sd.WeekendDaysCount;
            int hd = sd.HolidaysCount;

            int tot = sd.WorkingDaysCount;
            if (xH)
                tot -= hd;

            if (xW)
                tot -= w;

            return tot;
        }

        /// <summary>
        /// Same as the id overload but reads the given entity directly.
        /// </summary>
        int GetDaysCountSchedule(BRADEZADataAccess.HR_VACTIMEOFF_REQ tr)
        {

            ScheduleDetails sd = null;

            if (tr == null) return 0;

            int empnbr = tr.VT_EMPNBR.Value;
            DateTime d1 = tr.VT_FROM.Value.Date;
            DateTime d2 = tr.VT_TO.Value.Date;

            bool xH = tr.VT_EXCLUDE_HOLIDAY.Value;
            bool xW = tr.VT_EXCLUDE_WEEKEND.Value;
            bool hasSchedule = Helpers.GetString(tr.VT_RULESUMMARY).ToUpper().Contains(("HasSchedule=True").ToUpper());
            double hours = Helpers.GetDouble(tr.VT_HRS.Value);

            if (!hasSchedule) return 0;

            ScheduleDetailsRepository sdr = new ScheduleDetailsRepository(true);
            sd = sdr.GetScheduleDetails(tr.VT_EMPNBR.Value, tr.VT_FROM.Value, tr.VT_TO.Value);

            if (sd == null) return Helpers.GetInt(tr.VT_DAYSTOTAL.Value);

            DateTime r1 = Convert.ToDateTime(tr.VT_FROM.Value);
            DateTime r2 = Convert.ToDateTime(tr.VT_TO.Value);

            int w = sd.WeekendDaysCount;
            int hd = sd.HolidaysCount;

            int tot = sd.WorkingDaysCount;
            if (xH)
                tot -= hd;

            if (xW)
                tot -= w;

            return tot;
        }

        /// <summary>
        /// Works from plain values. With no schedule or no schedule details it returns 0, not a
        /// stored total.
        /// </summary>
        int GetDaysCountSchedule(int _empnbr, DateTime dd1, DateTime dd2, double _hours,
            bool _xH, bool _xW, bool _hasSechedule)
        {

            ScheduleDetails sd = null;

            if (!_hasSechedule) return 0;

            ScheduleDetailsRepository sdr = new ScheduleDetailsRepository(true);
            sd = sdr.GetScheduleDetails(_empnbr, dd1, dd2);

            if (sd == null) return 0;

            int w = sd.WeekendDaysCount;
            int hd = sd.HolidaysCount;

            int tot = sd.WorkingDaysCount;
            if (_xH)
                tot -= hd;

            if (_xW)
                tot -= w;

            return tot;
        }

        /// <summary>
        /// With rid 0 it uses the given values; otherwise it loads the stored request and its
        /// flags. Without a schedule it returns days times hours, for example 3 days at 7.5 hours
        /// giving 22.5. With a schedule it returns the per-request hours, or 0 when the calendar
        /// count after exclusions is 0 or less.
        /// </summary>
        public double ComputeTotalHours(int rid, int empnbr, double hours, string d1, string d2,
            bool xh, bool xw, bool hasSchedule)
        {
            HR_VACTIMEOFF_REQ tr = null;
            DateTime dd1;
            DateTime dd2;
            bool _xH;
            bool _xW;
            bool _hasSechedule;
            double _hours;
            int _empnbr;

            if (rid == 0)
            {
                // Parsed through Helpers.GetDate, so the strings must be in a form that helper
                // accepts.
                dd1 = Helpers.GetDate(d1);
                dd2 = Helpers.GetDate(d2);
                _xH = xh;
                _xW = xw;
                _hasSechedule = hasSchedule;
                _hours = hours;
                _empnbr = empnbr;

            }
            else
            {
                //need to pull here the actual request.
                tr = GetRequestById(rid);
                // An unknown request yields 0 hours.
                if (tr == null) return 0;
                _empnbr = tr.VT_EMPNBR.Value;
                dd1 = tr.VT_FROM.Value.Date;
                dd2 = tr.VT_TO.Value.Date;

                _xH = tr.VT_EXCLUDE_HOLIDAY.Value;
                _xW = tr.VT_EXCLUDE_WEEKEND.Value;
                _hasSechedule = Helpers.GetString(tr.VT_RULESUMMARY).ToUpper().Contains(("HasSchedule=True").ToUpper());
                _hours = Helpers.GetDouble(tr.VT_HRS.Value);

            }

            int tot = dd2.Subtract(dd1).Days + 1; //total days requested
            int w = Helpers.CountWeekends(dd1, dd2); // weekends
            int hd = Helpers.CountHolidays(_empnbr, dd1, dd2); // holidays

            if (_xH)
                tot -= hd;

            if (_xW)
                tot -= w;


            double totalhours = tot * _hours;


            if (_hasSechedule)
            {
                if (tot <= 0) return 0d;

                return _hours;
            }

            return totalhours;
        }

        /// <summary>
        /// Deletes the attendance rows created for the request, returns it to SUBMITTED, stamps the
        /// time and sets VT_USERID from the session "UserID", then submits and recopies it to the
        /// work table. An unknown id does nothing; a missing session value throws.
        /// </summary>
        public void ResetRequestById(int rid)
        {
            HR_VACTIMEOFF_REQ re = GetRequestById(rid);
            if (re == null) return;

            int cnt = 0;
            using (AttendanceRepository ar = new AttendanceRepository())
            {
                cnt = ar.DeleteRequestAttendance(re.VT_REQID.Value);
            }



            re.VT_APPROVED = "SUBMITTED";
            re.VT_LDATE = DateTime.Now.Date;
            re.VT_LTIME = DateTime.Now.ToShortTimeString();
            re.VT_USERID = Context.Session["UserID"].ToString();

            this.SubmitChanges();

            WorkTable.CopyRequest(re.VT_REQID.Value, true);

            if (BRADEZADataAccess.Util.IsLoggingEnabled)
            {
                log.Debug("Reset the request: " + rid + " removed : " + cnt + " attendance records");
            }
        }

        /// <summary>
        /// Fills missing totals for every active request.
        /// </summary>
        public void UpdateTotalHours()
        {
            UpdateTotalHours(0);
        }

        /// <summary>
        /// Loads active requests, all of them or the one with this id, and fills VT_TOTHRS only
        /// where it is null. Existing totals are not recomputed, and everything is saved in one
        /// SubmitChanges.
        /// </summary>
        public void UpdateTotalHours(int rid)
        {
            string Query = "SELECT * FROM HR_VACTIMEOFF_REQ WHERE  (VT_DELFLAG=0 or VT_DELFLAG is NULL) ";
            if (rid > 0) Query = Query + " AND VT_REQID = " + rid;
            var T = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ>(Query);
            if (T == null) return;

            List<HR_VACTIMEOFF_REQ> R = T.ToList();
            foreach (HR_VACTIMEOFF_REQ r in R)
            {
                if (r.VT_TOTHRS == null)
                    r.VT_TOTHRS = Convert.ToDecimal(ComputeTotalHours(r.VT_REQID.Value));
            }
            _ctx.SubmitChanges();
        }

        /// <summary>
        /// The days left are counted from now to d1 plus one, with TimeSpan.Days dropping the
        /// fraction, and the request is late when that is below the reason's warning period. A
        /// start 3 days and 2 hours ahead gives 3 + 1 = 4, which is late for a warning period of 5.
        /// </summary>
        public bool IsLateRequest(string d1, string reason)
        {

            double wp = GetWarningPeriod(reason);

            int rdays = System.DateTime.Parse(d1).Subtract(System.DateTime.Now).Days + 1;

            if (rdays < wp)
                return true;
            return false;
        }

        /// <summary>
        /// A warning period of 0 or less is never late. Otherwise the request is late when its
        /// start date falls before today plus the warning period; wp returns the period used.
        /// </summary>
        public bool IsLateRequest(string d1, string reason, ref double wp)
        {

            wp = GetWarningPeriod(reason);
            if (wp <= 0) return false;

            DateTime duedate = System.DateTime.Now.AddDays(wp);

            if (Convert.ToDateTime(d1).Date < duedate.Date)
                return true;

            return false;
        }

        /// <summary>
        /// A stored VT_ISLATE of false is final. A null or true flag is recomputed from the request
        /// date.
        /// </summary>
        public bool CheckIsLateRequestForApproval(int id, ref double wp)
        {
            HR_VACTIMEOFF_REQ req = GetRequestById(id);
            if (req.VT_ISLATE.HasValue)
                if (req.VT_ISLATE.Value == false)
                    return false;

            return IsLateRequestById(id, ref wp);
        }

        /// <summary>
        /// Measures lateness from the request date rather than from now: requested on day 1 with a
        /// 10-day period and starting on day 8, the due date is day 11, so the request is late.
        /// </summary>
        public bool IsLateRequestById(int id, ref double wp)
        {
            HR_VACTIMEOFF_REQ req = GetRequestById(id);
            if (req == null) return false;

            wp = GetWarningPeriod(req.VT_REASON);
            if (wp <= 0) return false;

            DateTime duedate = req.VT_REQDATE.Value.AddDays(wp);

            if (req.VT_FROM.Value.Date < duedate.Date)
                return true;

            return false;
        }

        /// <summary>
        /// Formats the start with "d" and parses it back in the same thread culture.
        /// </summary>
        public bool IsLateRequest(int id)
        {
            HR_VACTIMEOFF_REQ req = GetRequestById(id);

            if (req == null)
                return false;

            return IsLateRequest(req.VT_FROM.Value.ToString("d"), req.VT_REASON);
        }

        /// <summary>
        /// The warning period is the TB_USR1 value of the reason's "ADRE" code row, and 0 when the
        /// reason is not found.
        /// </summary>
        public double GetWarningPeriod(string reason)
        {

            using (MasterTRepository MTR = new MasterTRepository())
            {
                HRTABL r = MTR.GetReason(reason, "ADRE");

                if (r != null)
                {
                    double wp = Helpers.GetDouble(r.TB_USR1);
                    return wp;
                }
            }

            return 0;
        }

        /// <summary>
        /// False for an unknown id, otherwise the same holiday check as the entity overload.
        /// </summary>
        public bool HasStatHoliday(int id)
        {
            HR_VACTIMEOFF_REQ req = GetRequestById(id);

            if (req == null)
                return false;

            return HasStatHoliday(req);
        }

        /// <summary>
        /// With no list it defers to the single-argument overload, which the compiler prefers for a
        /// one-argument call. Otherwise it checks each day against the supplied holidays and stops
        /// at the first hit.
        /// </summary>
        public bool HasStatHoliday(HR_VACTIMEOFF_REQ req, List<HR_HOLIDAY> hldys = null)
        {
            if (hldys == null)
                return HasStatHoliday(req);
            bool res = false;
            using (HolidayRepository HR = new HolidayRepository(true))
            {
                for (DateTime dt = req.VT_FROM.Value; dt <= req.VT_TO.Value; dt = dt.AddDays(1))
                {
                    if (HR.IsHoliday(dt, req.VT_EMPNBR.Value, hldys, true))
                    {
                        res = true;
                        break;
                    }
                }
            }
            return res;
        }

        /// <summary>
        /// Walks each day of the request and stops at the first holiday for the employee.
        /// </summary>
        public bool HasStatHoliday(HR_VACTIMEOFF_REQ req)
        {
            bool res = false;
            using (HolidayRepository HR = new HolidayRepository(true))
            {
                for (DateTime dt = req.VT_FROM.Value; dt <= req.VT_TO.Value; dt = dt.AddDays(1))
                {
                    if(HR.IsHoliday(dt, req.VT_EMPNBR.Value, null, true))
                    {
                        res = true;
                        break;
                    }
                }
            }
            return res;
        }

        /// <summary>
        /// Only single-day requests can be invalid: the day fails when it is a holiday and holidays
        /// are excluded, or a weekend and weekends are excluded. Multi-day ranges and ordinary
        /// weekdays return true.
        /// </summary>
        public static bool IsValidRequest(int empnbr, DateTime f, DateTime t, bool xH, bool xW)
        {
            System.TimeSpan ts = t.Subtract(f);

            bool hasHoliday = false;
            bool hasWeekend = false;

            if (ts.Days + 1 == 1)
            {
                using (HolidayRepository holidayr = new HolidayRepository(true))
                {
                    hasHoliday = holidayr.IsHoliday(f, empnbr, null, true);
                    hasWeekend = Helpers.IsWeekEnd(f);
                    if (!hasHoliday && !hasWeekend)
                        return true;
                }
                if (hasHoliday)
                {
                    if (xH)
                        return false;

                }

                if (hasWeekend)
                {
                    if (xW)
                        return false;

                }




            }
            return true;
        }

        /// <summary>
        /// Active requests covering more than 15 calendar days, counted inclusively, so a 16-day
        /// request is the shortest one listed.
        /// </summary>
        public static DataTable GetLargeRequests()
        {
            string Query = " SELECT VT_REQID 'RefeNo', VT_EMPNBR 'Employee Number', " +
                " VT_EMPNAME 'Full Name', DATEDIFF(day, vt_from, vt_to) + 1 'Number of Days', VT_from 'From', VT_to 'To', " 
                + "dbo.GetCodeDesc(vt_reason,'ADRE') 'Reason', VT_HRS 'Hours', VT_LDATE 'Last Date', VT_LTIME 'Last Time', " +
                "VT_LUSER 'Last User' " +
                " from HR_VACTIMEOFF_REQ " +
                " WHERE DATEDIFF(day, vt_from, vt_to) + 1 > 15 and (VT_DELFLAG IS NULL or VT_DELFLAG = 0) order by VT_EMPNBR,vt_from desc";
            DBUtility db = new DBUtility();
            return db.ExecuteReader(Query);
        }

        /// <summary>
        /// A negative-hour request without a parent id is counted as partial.
        /// </summary>
        public static bool IsPartailCancellation(int rid)
        {
            using (RequestRepository RR = new RequestRepository(true))
            {
                var R = RR.GetRequestById(rid);
                if (R != null)//cancellation;
                    if (R.VT_HRS.Value < 0)
                        if (R.VT_PARREQID == null)
                            return true;
                return false;
            }
        }

        /// <summary>
        /// A negative-hour request with a parent id is counted as full. Requests made by
        /// CancelRequest always have VT_PARREQID set.
        /// </summary>
        public static bool IsFullCancellation(int rid)
        {
            using (RequestRepository RR = new RequestRepository(true))
            {
                var R = RR.GetRequestById(rid);
                if (R != null)//cancellation;
                    if (R.VT_HRS.Value < 0)
                        if (R.VT_PARREQID != null)
                            return true;
                return false;
            }
        }

        /// <summary>
        /// Starts from the dates Helpers.GetNewDates derives from the original and cancellation
        /// ranges. When the cancellation hours equal the original hours, it drops dates in the
        /// holiday range when holidays are excluded and weekend dates when weekends are excluded.
        /// The array is rebuilt only when something was removed.
        /// </summary>
        public static DateTime[] GetDatesAfterCancellation(int empnbr, bool xH, bool xW, 
            DateTime sd1,DateTime sd2,double shrs, DateTime cd1, DateTime cd2, double chrs)
        {
            DateTime[] s = Helpers.GetDates(sd1, sd2);
            DateTime[] c = Helpers.GetNewDates(s, cd1, cd2);
            DataTable d = Helpers.ConvertDateArrayToTable(c);
            DateTime mind = Helpers.MinDate(d).Value;
            DateTime maxd = Helpers.MaxDate(d).Value;
            System.Collections.ArrayList dates = new System.Collections.ArrayList();
            foreach (DateTime dte in c)
            {
                dates.Add(dte);
            }

            bool b = false;
            if (xH)
            {
                // Holiday dates are taken over the original range; a date is dropped when
                // Helpers.FindADateWithinRange places it between the first and last of them.
                DateTime[] dhs = Helpers.GetHolidays(empnbr, sd1, sd2);
                if (dhs != null)
                    if (dhs.Length > 0)
                    {
                        DataTable dhsd = Helpers.ConvertDateArrayToTable(dhs);
                        DateTime hmind = Helpers.MinDate(dhsd).Value;
                        DateTime hmaxd = Helpers.MaxDate(dhsd).Value;
                        foreach (DateTime dte in c)
                        {
                            if (Helpers.FindADateWithinRange(hmind, hmaxd, dte))
                                if (chrs == shrs)
                                {
                                    dates.Remove(dte);
                                    b = true;
                                }
                        }
                    }
            }
            // Weekend dates are dropped only when the hours match, as with holidays.
            if (xW)
            {
                foreach (DateTime dte in c)
                {
                    if (Helpers.IsWeekEnd(dte))
                        if (chrs == shrs)
                        {
                            dates.Remove(dte);
                            b = true;
                        }
                }
            }

            if (b)
            {
                c = new DateTime[dates.Count];
                int i = 0;
                foreach (DateTime dte in dates)
                {
                    c[i] = dte;
                    i++;
                }
            }

            return c;
        }

        /// <summary>
        /// True when the cancellation starts on the original's first day, starts on its last day,
        /// or ends on its last day; any other placement returns false.
        /// </summary>
        public static bool IsCancellationDatesIntheBeginingOrEnd(
            DateTime orginalRequestStartDate, DateTime orginalRequestEndDate, DateTime cancellatioinRequestStartDate,
            DateTime cancellatioinRequestEndDate )
        {

            //if full cancellation then also indicated in the begining.
            if (cancellatioinRequestStartDate.Date == orginalRequestStartDate.Date) 
                return true;
            // /if same date indicated in the end if the original request...return true
            if (cancellatioinRequestStartDate.Date == orginalRequestEndDate.Date) 
                return true;

            // A cancellation ending on the same day as the original also counts as being at the
            // end.
            if (cancellatioinRequestEndDate.Date == orginalRequestEndDate.Date)
                return true;
            return false;
        }

        /// <summary>
        /// A positive new request is never a cancellation. A stored request that already has a
        /// parent id means full. Otherwise it is full only when from, to, reason and employee match
        /// and the stored hours equal the new hours' absolute value: 8 stored against -8 new gives
        /// a match.
        /// </summary>
        public static bool IsFullCancellation(int rid, HR_VACTIMEOFF_REQ newreq)
        {
            using (RequestRepository RR = new RequestRepository(true))
            {
                //positive request
                if (newreq.VT_HRS.Value > 0) { return false; }

                var R = RR.GetRequestById(rid);
                if (R != null)//cancellation;
                {
                    //if this cancellation request is a partial already then the started
                    //cancellation to remove this active request is full.
                    if (R.VT_PARREQID != null)
                        return true;

                    //here we need to traverse the original request and compare aginst the new request
                    if (R.VT_FROM.Value == newreq.VT_FROM.Value &&
                        R.VT_TO.Value == newreq.VT_TO.Value &&
                        R.VT_HRS.Value == Math.Abs(newreq.VT_HRS.Value) &&
                        R.VT_REASON == newreq.VT_REASON &&
                        R.VT_EMPNBR == newreq.VT_EMPNBR)
                        return true;
                }
                return false;
            }
        }

        /// <summary>
        /// Disposes the context and skips the finalizer.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disposes the context only when called from Dispose(), ignoring errors. A context passed
        /// in through a constructor or SetContext is disposed here too, even if other objects share
        /// it.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposed)
            {
                if (disposing)
                {
                    try
                    {
                        _ctx.Dispose();
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            disposed = true;
        }

        /// <summary>
        /// Calls Dispose(false), which only sets the disposed flag, so the context is left to its
        /// own finalization.
        /// </summary>
        ~RequestRepository()
        {
            Dispose(false);
        }
    }
}
