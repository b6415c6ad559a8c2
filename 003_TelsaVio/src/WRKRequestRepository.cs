/*
 * Keeps one work-table row per day (HR_VACTIMEOFF_REQ_WRK) for each time-off request
 * (HR_VACTIMEOFF_REQ), adds or removes those rows as requests change, and answers per-day hour
 * questions from them. CopyRequest is the central path. It loads a request through a read-only
 * RequestRepository and may build a per-day schedule table from ScheduleDetailsRepository. A
 * deleted or approved negative request has its day rows removed. Any other request has its day
 * rows rebuilt, skipping holidays and weekends when the request says so. The Commit flag decides
 * whether each write calls SubmitChanges at once or leaves pending changes for the caller to
 * submit.
 */
using System;
using System.Reflection;
using System.Data;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Text;
using BRADEZADataAccess;
using System.Linq.Expressions;
using log4net;
using System.Security.Cryptography;

namespace TelsaVio
{
    /// <summary>
    /// Repository for the per-day work rows; the user fields (Serial, EmpNbr, LoginEmpnbr, UserID,
    /// Commit) are set by the constructors and feed the lazily built helper repositories below.
    /// </summary>
    public class WRKRequestRepository : Repository<HR_VACTIMEOFF_REQ_WRK>, IDisposable
    {
        /// <summary>
        /// Set by Dispose(bool) so the data context is disposed at most once.
        /// </summary>
        private bool disposed;
        /// <summary>
        /// Context used directly for raw SQL queries (ExecuteQuery), for Attach/Refresh in
        /// UpdateWrkRequest, and disposed in Dispose.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        /// <summary>
        /// Cached holiday text returned by Holidays.
        /// </summary>
        private string _hl;
        private RequestRepository _reqr;
        private DBUtility _db;
        private HolidayRepository _hr;

        /// <summary>
        /// Logger used by RunWorkTableCleanUp to record every row before it is deleted.
        /// </summary>
        private static ILog log = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);


        /// <summary>
        /// Filled only by DeleteWrkRequest(string) when Commit is false, with the number of rows
        /// queued for deletion but not yet submitted.
        /// </summary>
        public int PossibleCount { get; set; }
        public RequestRepository RequestObject
        {
            get
            {
                // Built once from the user fields at first access; later changes to EmpNbr do not
                // rebuild it.
                if (_reqr == null)
                    _reqr = new RequestRepository(Serial, EmpNbr, LoginEmpnbr, "", UserID);
                return _reqr;
            }
        }

        public HolidayRepository HolidayObject
        {
            get
            {
                // Rebuilt whenever EmpNbr differs from the cached repository's employee, so
                // CopyRequest(rid, empnbr, c), which changes EmpNbr, checks holidays for the right
                // employee.
                if (_hr == null || _hr.EmpNbr != EmpNbr)
                    _hr = new HolidayRepository(Serial, EmpNbr, LoginEmpnbr, UserID, true);
                return _hr;
            }
        }

        public DBUtility DBObject
        {
            get
            {
                if (_db == null)
                    _db = new DBUtility();
                return _db;
            }
        }

        public string Holidays
        {
            get
            {
                // Holiday text is fetched on first access and again on any access while the cached
                // value is empty, each time through a new HolidayRepository.
                if (Helpers.GetString(_hl) == "")
                {
                    var hr = new HolidayRepository(Serial, EmpNbr, LoginEmpnbr, UserID, Commit);
                    _hl = hr.AsString();
                }
                return _hl;
            }
        }

        #region Constructors
        // use default db connection, readonly=false
        public WRKRequestRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        // use default db connection, readonly options
        public WRKRequestRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            // With object tracking off, the LINQ to SQL context can only read: fetched entities
            // are not tracked and SubmitChanges on this context throws.
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;

        }

        // use given db context
        public WRKRequestRepository( INFOHRDBDataContext ctx) : base (ctx)
        {
            // The same context goes to the base repository and to _ctx, so raw SQL and base CRUD
            // calls share one connection and change set.
            SetContext(ctx);
       
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }
        // given dbcontext and user info
        public WRKRequestRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c) : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        public WRKRequestRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        public WRKRequestRepository(string connection)
        {
            // Builds the context from the given connection string instead of the default one.
            _ctx = new INFOHRDBDataContext((connection)); 
        }
        #endregion


        #region CRUD Operations
        // ****** CRUD Operations*************
        public HR_VACTIMEOFF_REQ_WRK GetWrkRequest(int id)
        {
            HR_VACTIMEOFF_REQ_WRK c;
            c = GetById(id);
            return c;
        }

        public List<HR_VACTIMEOFF_REQ_WRK> GetALLWrkRequests()
        {
            return GetAll().ToList();
        }

        public  List<HR_VACTIMEOFF_REQ_WRK> GetEmployeeWorkEnteries(int empnbr)
        {
            // An empnbr of 0 means "use this repository's EmpNbr", which int.Parse throws on if it
            // is not numeric.
            if (empnbr == 0) empnbr = int.Parse(EmpNbr);

            var item = (from w in GetAll()
                        where w.VT_EMPNBR == empnbr
                        select w);
            if (item == null)
                return (null);
            else
            { return item.ToList();
                
            }

        }

        // this method distinguishes the positive and negative request
        public bool Exists(int empnbr, decimal? hours, string reason, DateTime? d)
        {
            // True when at least one row matches employee, exact hours, reason and calendar day,
            // so a +8 row and a -8 reversal on the same day count as different rows.
            var w = GetWrkRequest(empnbr, hours, reason, d);

            if (w == null) return false;
            if (w.ToList().Count > 0) { return (true); }
            else { return false; }
        }

        // this method distinguishes the positive and negative request
        public bool Exists(int empnbr, decimal? hours, string reason, DateTime? d1, DateTime d2)
        {
            // Same match as above, but over every calendar day from d1 to d2 inclusive.
            var w = GetWrkRequest(empnbr, hours, reason, d1, d2);

            if (w == null) return false;
            if (w.ToList().Count > 0) { return (true); }
            else { return false; }
        }

        
        // this method distinguishes the negative request
        public bool Exists(int empnbr, string reason, DateTime? d1, DateTime d2)
        {
            // Hours are ignored here: any row with the reason inside the inclusive date range
            // counts.
            var w = GetWrkRequest(empnbr, reason, d1, d2);

            if (w == null) return false;
            if (w.ToList().Count > 0) { return (true); }
            else { return false; }
        }


        // this method distinguishes the negative request
        public bool FindNegative(int empnbr, string reason, DateTime? d1, DateTime d2)
        {
            // Returns true at the first row in the reason/date range whose hours are below zero;
            // false when none are negative.
            var w = GetWrkRequest(empnbr, reason, d1, d2);

            if (w == null) return false;
            foreach (HR_VACTIMEOFF_REQ_WRK x in w)
            {
                if (x.VT_HRS.Value < 0)
                    return (true);
            }
            return false;
        }


        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequest(int empnbr, decimal? hours, string reason, DateTime? d)
        {
            // Only the Date part of VT_DOR and d is compared, so the time of day never affects the
            // match; d must have a value.
            var item = (from r in GetAll()
                        where r.VT_EMPNBR == empnbr && 
                              r.VT_HRS.Value == hours && 
                              r.VT_REASON == reason && 
                              r.VT_DOR.Value.Date == d.Value.Date 
                        select r);

            if (item == null)
                return (null);
            else
                return item.ToList();
        }



        // No delete flag check here
        public List<HR_VACTIMEOFF_REQ_WRK> GetAllWorkRecors()
        {
            return GetAll().ToList();
        }


        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequest(int empnbr, DateTime? d)
        {

            // Unlike the other lookups, this one keeps only rows whose VT_APPROVED is exactly
            // "APPROVED".
            var item = (from r in GetAll()
                        where r.VT_EMPNBR == empnbr && 
                            r.VT_DOR.Value.Date == d.Value.Date &&
                              r.VT_APPROVED=="APPROVED"
                        select r);

            if (item == null)
                return (null);
            else
                return item.ToList();
        }


        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequest(int empnbr, decimal? hours, string reason, DateTime? d1, DateTime? d2)
        {

            // Both range ends are inclusive and compared by calendar day only.
            var item = (from r in GetAll()
                        where r.VT_EMPNBR == empnbr
                            && r.VT_HRS.Value == hours &&
                            r.VT_REASON == reason &&
                            r.VT_DOR.Value.Date >= d1.Value.Date &&
                            r.VT_DOR.Value.Date <= d2.Value.Date
                        select r);

            if (item == null)
                return (null);
            else
                return item.ToList();
           
        }
     
        public List<HR_VACTIMEOFF_REQ_WRK> GetLatestWrkRequest(int empnbr, decimal? hours, string reason, DateTime? d1, DateTime? d2)
        {
            // Sorted by VT_REQDATE newest first, so the first element is the most recently
            // requested matching row.
            var item = (from r in GetAll()
                        where r.VT_EMPNBR == empnbr &&
                        r.VT_HRS == hours &&
                        r.VT_REASON == reason &&
                        r.VT_DOR.Value.Date >= d1.Value.Date &&
                        r.VT_DOR.Value.Date <= d2.Value.Date
                        orderby r.VT_REQDATE descending
                        select r);

            if (item == null)
                return (null);
            else
                return item.ToList();

        }

        public int GetLatestWrkRequestID(int empnbr, decimal? hours, string reason, DateTime? d1, DateTime? d2)
        {
            // Returns 0 when no row matches, so callers can test for 0 instead of null.
            var wr = GetLatestWrkRequest(empnbr, hours, reason, d1, d2).FirstOrDefault();
            if (wr != null)
                return wr.VT_REQID;
            else
                return 0;
        }

        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequest(int empnbr, DateTime? d1, DateTime? d2)
        {
            var item = (from r in GetAll()
                        where r.VT_EMPNBR == empnbr && r.VT_DOR.Value.Date >= d1.Value.Date && r.VT_DOR.Value.Date <= d2.Value.Date
                        select r);

            if (item == null)
                return (null);
            else
                return item.ToList();

        }

        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequest(int empnbr, string reason, DateTime? d1, DateTime? d2)
        {
            var item = (from r in GetAll()
                        where r.VT_EMPNBR == empnbr &&r.VT_DOR.Value.Date >= d1.Value.Date &&
                        r.VT_DOR.Value.Date <= d2.Value.Date &&
                        r.VT_REASON == reason
                        select r);

            if (item == null)
                return (null);
            else
                return item.ToList();
        }

        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequestTrace(int empnbr,  string reason, DateTime? d1, DateTime? d2, int id)
        {
            // Rows for the same employee, reason and dates that belong to any request other than
            // id, ordered by request id and then by day.
            var item = (from r in GetAll()
                        where r.VT_EMPNBR == empnbr && r.VT_DOR.Value.Date >= d1.Value.Date &&
                        r.VT_DOR.Value.Date <= d2.Value.Date &&
                        r.VT_REASON == reason &&
                        r.VT_REQID != id
                        orderby r.VT_REQID, r.VT_DOR
                        select r);
            
            if (item == null)
                return (null);
            else
                return item.ToList();
        }

        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequest(string where)
        {
            // The caller's text is appended as-is after WHERE, so it must be a complete SQL
            // condition on this table's columns.
            string sql = "SELECT * FROM HR_VACTIMEOFF_REQ_WRK WHERE " + where;
            var item = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ_WRK>(sql);
            if (item == null)
                return (null);
            else
                return item.ToList();
        }


        // get records by request id
        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkRequestsByReqID(int rid)
        {
            // GetALLWrkRequests has already loaded every work row into a list, so this request-id
            // filter runs in memory.
            var item = (from wr in GetALLWrkRequests()
                        where wr.VT_REQID == rid
                        select wr);

            if (item == null)
                return (null);
            else
                return item.ToList();

        }

        // get records by request id
        public List<HR_VACTIMEOFF_REQ_WRK> GetWrkOtherRecordsProducedByOtherRequest(int rid)
        {
            // Finds work rows for the request's employee that fall in its from/to range but carry
            // a different request id; returns null when the request does not exist.
            using (RequestRepository _reqr = new RequestRepository(true))
            {
                HR_VACTIMEOFF_REQ r = _reqr.GetRequestById(rid);
                if (r != null)
                {
                    string sql = "SELECT * FROM HR_VACTIMEOFF_REQ_WRK WHERE VT_EMPNBR=" +
                       r.VT_EMPNBR.Value + " AND VT_DOR >= '" + Helpers.UniversalDate(r.VT_FROM.Value)
                       + "' AND VT_DOR <='" + Helpers.UniversalDate(r.VT_TO.Value) + "' AND VT_REQID <> " + rid;
                    var item = _ctx.ExecuteQuery<HR_VACTIMEOFF_REQ_WRK>(sql);
                    if (item == null)
                        return (null);
                    else
                        return item.ToList();
                }
                else
                    return null;
            }
            
        }

        public int CopyRequest(int rid, bool c)
        {
            // This overload submits when c is true, whatever the Commit flag says.
            int retn = CopyRequest(rid);
            if (c) SubmitChanges();
            return retn;
        }

        public int CopyRequest(int rid, int empnbr, bool c)
        {
            // Switching EmpNbr before copying makes HolidayObject rebuild for that employee.
            EmpNbr = empnbr.ToString();
            int retn = CopyRequest(rid);
            if (c) SubmitChanges();
            return retn;
        }

        /// <summary>
        /// Returns the number of day rows added, the result of a DeleteWrkRequests call when the
        /// request is deleted or reversed, or 0 when no request has id rid.
        /// </summary>
        public int CopyRequest(int rid)
        {
            using (RequestRepository _reqr = new RequestRepository(true))
            {
                DataTable dt = null;
                ScheduleDetailsRepository _sr = new ScheduleDetailsRepository(true);
                HR_VACTIMEOFF_REQ r = null;
                HR_VACTIMEOFF_REQ r_old = _reqr.GetRequestById(rid);
                if (r_old != null)
                {
                    r = r_old;
                    var hrsCheck = r.VT_HRS.Value;
                    // A negative hour value marks a reversal; the flag is kept because r may later
                    // be replaced by the matching positive request.
                    bool reversal = hrsCheck < 0;
                    bool? xH = false;
                    bool? xW = false;
                    int i = 0;
                    bool isdeleted = false;
                    bool hasSchedule = false;
                    bool isOverride = false;

                    // Schedule and override modes are detected by case-insensitive substring tests
                    // on the rule summary text ("HasSchedule=True", and "Overide=True" as
                    // spelled).
                    hasSchedule = Helpers.GetString(r.VT_RULESUMMARY).ToUpper().Contains("HasSchedule=True".ToUpper());
                    if (hasSchedule)
                    {
                        var shrs = Convert.ToDouble(r.VT_HRS.Value);
                        isOverride = Helpers.GetString(r.VT_RULESUMMARY).ToUpper().Contains("Overide=True".ToUpper());
                        // The schedule table is built with null exclusion flags treated as false,
                        // and with hasSchedule used when VT_ISSCHEDULEREQ is null.
                        dt = _sr.GetTableOfScheduledDays(r.VT_EMPNBR.Value, r.VT_FROM.Value, r.VT_TO.Value,
                            r.VT_EXCLUDE_HOLIDAY.HasValue ? r.VT_EXCLUDE_HOLIDAY.Value : false,
                            r.VT_EXCLUDE_WEEKEND.HasValue ? r.VT_EXCLUDE_WEEKEND.Value : false,
                            Helpers.GetDouble(r.VT_HRS.Value),
                            r.VT_ISSCHEDULEREQ.HasValue ? r.VT_ISSCHEDULEREQ.Value : hasSchedule,
                            isOverride);
                    }

                    // Only an explicit true delete flag counts; null or false leaves the request
                    // active.
                    if (r.VT_DELFLAG != null)
                        if (r.VT_DELFLAG == true)
                            isdeleted = true;

                    // For an approved reversal, rows of the reversal's own id are removed, then
                    // rows matching its employee, reason, negative hours and range, and r becomes
                    // the matching positive request, which is then handled as deleted.
                    if (!isdeleted && Helpers.GetString(r.VT_APPROVED) == "APPROVED")
                        if (r.VT_HRS.Value < 0)
                        {
                            DeleteWrkRequests(r.RefeNo);
                            DeleteWrkRequest(r.VT_EMPNBR.Value, r.VT_REASON, r.VT_HRS.Value, r.VT_FROM.Value, r.VT_TO.Value);
                            r = _reqr.FindPositiveRequest(r.VT_EMPNBR.Value, Convert.ToDouble(r.VT_HRS), r.VT_REASON, r.VT_FROM, r.VT_TO);
                            isdeleted = true;
                        }

                    if (isdeleted)
                    {
                        // When a request object is still available, its rows are removed by
                        // request id.
                        if (r != null)
                            return DeleteWrkRequests(r.RefeNo);
                        else
                        {
                            // No positive request was found, so rows are removed by date instead;
                            // for a reversal of -8 hours, hrs_x becomes 8 so the original positive
                            // day rows are targeted.
                            var hrx = r_old.VT_HRS.Value;
                            var hrs_x = Convert.ToDouble(hrx);
                            if (reversal)
                                hrs_x = Math.Abs(hrs_x);

                            return DeleteWrkRequests(r_old.VT_EMPNBR.Value,
                                r_old.VT_FROM.Value,
                                r_old.VT_TO.Value,
                                hrs_x,
                                r_old.VT_REASON,
                                hasSchedule,
                            isOverride,
                            r_old.VT_EXCLUDE_HOLIDAY.HasValue ? r_old.VT_EXCLUDE_HOLIDAY.Value : false,
                                r_old.VT_EXCLUDE_WEEKEND.HasValue ? r_old.VT_EXCLUDE_WEEKEND.Value : false
                                );
                        }
                    }
                    else
                    {
                        // Rebuild path: the day loop below works on d1, starting at VT_FROM, and
                        // stops after VT_TO.
                        var d1 = r.VT_FROM.Value;
                        var d2 = r.VT_TO.Value;
                        if (r.VT_EXCLUDE_HOLIDAY != null) xH = r.VT_EXCLUDE_HOLIDAY;
                        if (r.VT_EXCLUDE_WEEKEND != null) xW = r.VT_EXCLUDE_WEEKEND;


                        // Existing rows for this request are deleted and submitted first, whatever
                        // Commit is, so the rebuild starts from an empty set for this request id.
                        var wrs = GetWrkRequestsByReqID(r.RefeNo);
                        bool chkexist = false;
                        // One timestamp is shared by every row written in this run (VT_LDATE and
                        // VT_LTIME).
                        DateTime dlDt = DateTime.Now;

                        if (wrs != null && wrs.Count > 0) chkexist = true;

                        if (chkexist) DeleteWrkRequests(r.RefeNo);
                        if (chkexist) SubmitChanges();

                        bool insert = false;
                        HR_VACTIMEOFF_REQ_WRK wrk = null;

                        // Inclusive loop: a request from Monday to Wednesday visits three days,
                        // keeping the time-of-day part of VT_FROM on each.
                        for (; d1 <= d2; d1 = d1.AddDays(1))
                        {
                            insert = true;
                            // Holiday days are skipped only when the request excludes holidays;
                            // the weekend test runs only if the day is still a candidate.
                            if (xH.Value && HolidayObject.IsHoliday(d1, null))
                                insert = false;
                            if (insert && xW.Value && Helpers.IsWeekEnd(d1))
                                insert = false;
                            if (insert)
                            {


                                if (hasSchedule)
                                {
                                    // In schedule mode each day gets its scheduled hours; a row is
                                    // added only when those hours are above zero and no identical
                                    // row already exists.
                                    double hrs2 = _sr.GetHours(d1, dt);
                                    if (!Exists(r.VT_EMPNBR.Value, Convert.ToDecimal(hrs2), r.VT_REASON, d1))
                                    {
                                        if (hrs2 > 0)
                                        {
                                            wrk = new HR_VACTIMEOFF_REQ_WRK();
                                            AssignValues(r, wrk, d1, dlDt, hrs2);
                                            AddWrkRequest(wrk);
                                            i++;
                                        }
                                    }
                                }
                                else
                                {
                                    // Without a schedule, each included day gets the request's own
                                    // hours, unless a row with that employee, hours, reason and
                                    // day is already present.
                                    if (!Exists(r.VT_EMPNBR.Value, r.VT_HRS, r.VT_REASON, d1))
                                    {
                                        wrk = new HR_VACTIMEOFF_REQ_WRK();
                                        // Passing 0 tells AssignValues to copy the request's
                                        // VT_HRS instead of a computed value.
                                        AssignValues(r, wrk, d1, dlDt, 0);
                                        AddWrkRequest(wrk);
                                        i++;
                                    }
                                }
                            }
                        } // for loop
                        // i counts rows passed to AddWrkRequest, whether or not Commit made them
                        // submit at once.
                        return (i);
                    } // else
                } //if
            } // using
            return 0;
        } // method

        /// <summary>
        /// Copies request fields onto one day row; d1 becomes the row's day and d its last-change
        /// timestamp.
        /// </summary>
        private void AssignValues(HR_VACTIMEOFF_REQ r, 
                                HR_VACTIMEOFF_REQ_WRK wr, 
                                        DateTime d1, DateTime d, 
                                        double hrs)
        {
            wr.VT_REQID = r.RefeNo;
            wr.VT_ADD_REQSTATUS = r.VT_ADD_REQSTATUS;
            wr.VT_APPROVED = r.VT_APPROVED;
            wr.VT_CHRGCODE = r.VT_CHRGCODE;
            wr.VT_COMPNO = r.VT_COMPNO;
            wr.VT_DOR = d1;
            wr.VT_EMPEMAIL = r.VT_EMPEMAIL;
            wr.VT_EMPNAME = r.VT_EMPNAME;
            wr.VT_EMPNBR = r.VT_EMPNBR;
            wr.VT_FTIME = r.VT_FTIME;
            // hrs of 0 means "use the request's hours"; for example hrs 7.5 stores 7.5, while hrs
            // 0 stores r.VT_HRS.
            if (hrs == 0)
                wr.VT_HRS = r.VT_HRS;
            else
                wr.VT_HRS = Convert.ToDecimal(hrs);
            wr.VT_INCID = r.VT_INCID;
            wr.VT_LDATE = d;
            wr.VT_LTIME = d.ToShortTimeString();
            // The repository's UserID is recorded as last user; when it is empty the request's own
            // VT_LUSER is kept.
            wr.VT_LUSER = Helpers.GetString(UserID) == "" ? r.VT_LUSER : UserID;
            wr.VT_REASON = r.VT_REASON;
            wr.VT_REASON_TABL = r.VT_REASON_TABL;
            wr.VT_REQDATE = r.VT_REQDATE;
            wr.VT_SHIFT = r.VT_SHIFT;
            wr.VT_SUPER = r.VT_SUPER;
            wr.VT_SUPERCOMM = r.VT_SUPERCOMM;
            wr.VT_SUPEREMAIL = r.VT_SUPEREMAIL;
            wr.VT_SUPERNAME = r.VT_SUPERNAME;
            wr.VT_TTIME = r.VT_TTIME;
            wr.VT_USERID = r.VT_USERID;
            wr.VT_VACTIME = r.VT_VACTIME;
            wr.VT_DAYSTOTAL = r.VT_DAYSTOTAL;
            wr.VT_ISSCHEDULEREQ = r.VT_ISSCHEDULEREQ;
            wr.VT_TOTHRS=r.VT_TOTHRS;
        }
        // it does not submitchanges it self
        public int AddWrkRequest(HR_VACTIMEOFF_REQ_WRK u)
        {

            // Queues the insert; returns 1 only when Commit made it submit right away, else 0 with
            // the row still pending.
            InsertOnSubmit(u);
            if (Commit)
            {
                SubmitChanges();
                return (1);
            }
            else
                return (0);
            
        }

        public int UpdateWrkRequest(HR_VACTIMEOFF_REQ_WRK u)
        {
            try
            {
                // Attaching and refreshing with KeepCurrentValues makes LINQ to SQL treat u's
                // current values as changes against the stored row.
                _ctx.HR_VACTIMEOFF_REQ_WRKs.Attach(u);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, u);
            }
            catch (Exception)
            {
                // If attaching fails but this context already tracks u, the error is ignored and
                // the tracked changes are used; any other failure is rethrown.
                if (_ctx.HR_VACTIMEOFF_REQ_WRKs.GetOriginalEntityState(u) == null) throw;
            }

            // Returns 1 whether or not the change was submitted.
            if (Commit) _ctx.SubmitChanges();
            return (1);
            
        }

        public int DeleteWrkRequest(int id)
        {
            // Loads the row by primary key before queuing its delete.
            HR_VACTIMEOFF_REQ_WRK rp = this.GetById(id);
            DeleteOnSubmit(rp, false);
            if (Commit) SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Deletes a given record from work table for the given date
        /// </summary>
        public int DeleteWrkRequest(int empnbr, string reason, decimal? hours, DateTime? d)
        {
            // Deletes every row matching employee, exact hours, reason and day; returns 1 even
            // when nothing matched.
            var wr = GetWrkRequest(empnbr, hours, reason, d);
            foreach (HR_VACTIMEOFF_REQ_WRK w in wr)
            {
                DeleteOnSubmit(w, false);
            }
            if (Commit) SubmitChanges();
            return 1;

        }

        public int DeleteWrkRequest(int empnbr, string reason, decimal? hours, DateTime? d1, DateTime? d2)
        {
            // Same as the single-day form, over the inclusive d1 to d2 range.
            var wr = GetWrkRequest(empnbr, hours, reason, d1, d2);
            foreach (HR_VACTIMEOFF_REQ_WRK w in wr)
            {
                DeleteOnSubmit(w, false);
            }
            if (Commit) SubmitChanges();
            return 1;

        }

        public int DeleteWrkRequest(string where)
        {
            // Counts rows queued for deletion; with Commit false it returns 0 and leaves the count
            // in PossibleCount (for example, 5 matched rows give PossibleCount 5 and a return of
            // 0).
            var wr = GetWrkRequest(where);
            int c = 0;
            foreach (HR_VACTIMEOFF_REQ_WRK w in wr)
            {
                DeleteOnSubmit(w, false);
                c++;
            }
            if (Commit) SubmitChanges();
            else
            {
                PossibleCount = c;
                c = 0;
            }

            return c;

        }

        public int DeleteWrkRequest(int empnbr, DateTime? d1, DateTime? d2)
        {
            // Removes all of the employee's rows in the range, any reason or hours; returns the
            // count only when Commit submitted, else 0.
            var wr = GetWrkRequest(empnbr, d1, d2);
            int c = 0;
            foreach (HR_VACTIMEOFF_REQ_WRK w in wr)
            {
                DeleteOnSubmit(w, false);
                c++;
            }
            if (Commit) SubmitChanges();
            else
            {

                c = 0;
            }

            return c;

        }

        /// <summary>
        /// removes all temp records created during any request approval
        /// 14/06/2013
        /// </summary>
        public int DeleteWrkRequests(int rid)
        {
            // Default removes only the rows tied to the request id.
            return (DeleteWrkRequests(rid, false));
        }

        public int DeleteWrkRequests(int rid, bool removeAllDays)
        {

            HR_VACTIMEOFF_REQ r = null;

            // Each row is deleted through DeleteWrkRequest(id), which reloads it by key and
            // submits per row when Commit is set; x counts the rows found.
            List<HR_VACTIMEOFF_REQ_WRK> wrs = GetWrkRequestsByReqID(rid);
            int x = 0;
            foreach (HR_VACTIMEOFF_REQ_WRK w in wrs)
            {
                DeleteWrkRequest(w.VT_WRK_ID);
                x++;
            }

            // The extra pass removes rows by employee, reason, hours and day across the request's
            // range, so it can also remove matching rows from other requests.
            if (removeAllDays)
            {
                r = RequestObject.GetRequestById(rid);
                if (r != null)

                    for (var d1 = r.VT_FROM.Value; d1 <= r.VT_TO.Value; d1 = d1.AddDays(1))
                    {
                        DeleteWrkRequest(r.VT_EMPNBR.Value, r.VT_REASON, r.VT_HRS, d1);
                    }

            }

            if (Commit) SubmitChanges();
            return x;

        }

        /// <summary>
        /// Recomputes each day's hours the way the rows were written, so the exact-hours match in
        /// GetWrkRequest finds them.
        /// </summary>
        public int DeleteWrkRequests(int empnbr, DateTime d1, DateTime d2, double hrs, string reason,
                                    bool hasSchedule, bool OverRide, bool xH, bool xW)
        {
            var sch = new ScheduleDetailsRepository(true);

            DataTable dt = null;
            int c = 0;
            double left_to_serve = hrs;


            if (hasSchedule)
            {
                dt = sch.GetTableOfScheduledDays(empnbr, d1, d2, xH, xW, hrs, hasSchedule, OverRide);

            }
            double hrs2 = 0.0;
            for (; d1 <= d2; d1 = d1.AddDays(1))
            {
                if (hasSchedule)
                {
                    hrs2 = sch.GetHours(d1, dt);
                    // With override, the last day takes whatever hours remain: hrs 20 over
                    // scheduled days of 8, 8, 8 gives 8, 8, then 4 on the last day; a negative
                    // remainder becomes 0.
                    if (OverRide && d1.Date == d2.Date)
                    {
                        if (left_to_serve < 0)
                            hrs2 = 0;
                        else
                            hrs2 = left_to_serve;
                    }
                    left_to_serve = left_to_serve - hrs2;
                }
                else
                    hrs2 = hrs;
                var wr = GetWrkRequest(empnbr, Convert.ToDecimal(hrs2), reason, d1);
                foreach (HR_VACTIMEOFF_REQ_WRK w in wr)
                {
                    DeleteOnSubmit(w, false);
                    c++;
                }


                // Runs once per day: with Commit set each day is submitted separately, otherwise c
                // is reset and the method ends up returning 0.
                if (Commit) SubmitChanges();
                else
                {

                    c = 0;
                }

            }

            return c;

        }

        #endregion // CRUD

        #region Sum and IsGreaterHourPerDay

        public double GetSum(int empnbr, string rcode, DateTime dor)
        {
            // Adds up hours of every work row for the employee on that exact date, any reason.
            string sql = "SELECT SUM(VT_HRS) AS TOTAL FROM HR_VACTIMEOFF_REQ_WRK WHERE VT_DOR = '"
                    + Helpers.UniversalDate(dor) + "' AND VT_EMPNBR = " + empnbr;
            double x = Helpers.GetDouble(DBObject.ExecuteScalar(sql));
            return x;
        }

        /// <summary>
        /// Checks whether an existing request, added to the hours already in the work table, goes
        /// over the employee's daily hours on any day; false when the request is missing.
        /// </summary>
        public bool CheckIfExisitngRequestExceedsHourPerDay(int rid)
        {
            HR_VACTIMEOFF_REQ r;
            using (RequestRepository _reqr = new RequestRepository(true))
            {
                r = _reqr.GetRequestById(rid);
                if (r != null)
                {
                    using (JobRepository _jobr = new JobRepository(true))
                        return IsGreaterHourPerDay(r.VT_EMPNBR.Value, _jobr.SumOfHoursPerDay(r.VT_EMPNBR.Value),
                            Helpers.GetDouble(r.VT_HRS.Value), r.VT_REASON, r.VT_FROM.Value, r.VT_TO.Value);
                }
            }
            return false;

        }

        public bool IsGreaterHourPerDay(int empnbr, double hrspday, double hrs, string rcode, DateTime d1, DateTime d2)
        {
            // Stops at the first day over the limit: with 8 hours per day, a 4-hour request and 5
            // recorded hours give 9 > 8, so true.
            for (; d1 <= d2; d1 = d1.AddDays(1))
            {
                double hrQuery = Helpers.GetDouble(GetSum(empnbr, rcode, d1));
                if ((hrs + hrQuery) > hrspday) return (true);
            }
            return false;
        }

        /// <summary>
        /// Report of employees whose work rows have a request id that is not among the non-deleted
        /// requests, with their count of such rows.
        /// </summary>
        public static System.Data.DataTable GetEmployeesWithJunkDataInWorkTable()
        {
            DBUtility db = new DBUtility();
            string sql = "select wrk.VT_Empnbr 'Employee Number', wrk.VT_empname 'Full Name', (SELECT Count(*) FROM HR_VACTIMEOFF_REQ_WRK WHERE VT_REQID  NOT IN (SELECT VT_REQID FROM HR_VACTIMEOFF_REQ WHERE (VT_DELFLAG IS NULL OR VT_DELFLAG = 0)) AND VT_EMPNBR = wrk.VT_EMPNBR) 'Number of Records without a request' From HR_VACTIMEOFF_REQ_WRK wrk WHERE wrk.VT_REQID  NOT IN (SELECT VT_REQID FROM HR_VACTIMEOFF_REQ WHERE (VT_DELFLAG IS NULL OR VT_DELFLAG = 0))  group by  wrk.VT_Empnbr, wrk.VT_empname";

            return db.ExecuteReader(sql);

        }

        public static int RunWorkTableCleanUp(int empnbr)
        {
            DBUtility db = new DBUtility();
            // Selects this employee's work rows whose request id has no non-deleted request.
            string sql = "SELECT * FROM HR_VACTIMEOFF_REQ_WRK WHERE VT_REQID  NOT IN (SELECT VT_REQID FROM HR_VACTIMEOFF_REQ WHERE (VT_DELFLAG IS NULL OR VT_DELFLAG = 0)) AND VT_EMPNBR=" + empnbr;
            var dt = db.ExecuteReader(sql);
            // A null result table counts as nothing to clean.
            if (dt == null)
                return 0;
            string ids = "";
            int c = 0;
            foreach (DataRow dr in dt.Rows)
            {
                log.Info("Request ID: " + dr["VT_REQID"] + " Empnbr " + empnbr + " Full Name: " + dr["VT_EMPNAME"]);
                // Builds a comma-separated id list; the trailing "0" added below closes it, so ids
                // 12 and 15 give IN (12,15,0).
                ids += "" + dr["VT_REQID"] + ",";
                c++;
            }
            if (dt.Rows.Count > 0)
            {
                log.Info("logging the deleted content in xml format");
                dt.TableName = "HR_VACTIMEOFF_REQ_WRK";
                
                // The full table is written to the log before deletion so the removed data can be
                // recovered from the log.
                log.Info(Helpers.DataTableToString(dt));
                log.Info("end of deleted content in xml format");
                
                // The delete filters only on request id, so it removes every row carrying those
                // ids; it returns the number of rows the database reports as affected.
                sql = "DELETE FROM HR_VACTIMEOFF_REQ_WRK WHERE  VT_REQID IN (" + ids + "0)";
                c =  db.ExecuteNonQuery(sql);

                return c;
            }

            return 0;

        }
        #endregion // Sum and IsGreater

        #region IDisposable Members
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Called with true from Dispose and with false from the finalizer; only the true path
        /// disposes the context, and errors during that disposal are swallowed.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposed)
            {
                if (disposing)
                {

                    // get rid of managed resources
                    try
                    {
                        _ctx.Dispose();
                    }
                    catch (Exception)
                    { }
                }
            }
            disposed = true;
        }

        /// <summary>
        /// Finalizer path: managed objects may already be finalized, so the context is left alone.
        /// </summary>
        ~WRKRequestRepository()
        {
            this.Dispose(false);
        }
        #endregion // IDisposable
    }
}
