/*
 * Reads, sums, finds duplicates in and deletes employee attendance rows (HR_ATTENDANCE) for one
 * repository object. Lookups by employee, date range, reason and hours go through the LINQ queries
 * over GetAll. Lookups and deletes by request id or by caller-built filters go through raw SQL on
 * the _ctx data context. The two static sum helpers and the duplicate report open their own
 * DBUtility connection. The constructors decide which context _ctx holds, and Dispose releases it,
 * so one instance should not be used after disposal.
 */
using System;
using System.Collections.Generic;
using BRADEZADataAccess;
using System.Linq;
using System.Linq.Expressions;
using System.Text;
using System.Data;
using System.Web;

namespace TelsaVio
{
    /// <summary>
    /// Attendance repository that also implements IDisposable so callers can scope it with using,
    /// as HasAttendance does.
    /// </summary>
    public class AttendanceRepository : Repository<HR_ATTENDANCE>, IDisposable
    {
        /// <summary>
        /// Data context used by every raw SQL call here; Dispose disposes it, including a context
        /// handed in by the caller.
        /// </summary>
        INFOHRDBDataContext _ctx;

        /// <summary>
        /// Built on first access with the parameterless RequestRepository constructor, so it does
        /// not receive this repository's context.
        /// </summary>
        public RequestRepository RequestObject
        {
            get
            {
                if (_reqr == null)
                {
                    _reqr = new RequestRepository();
                }
                return _reqr;
            }
        }

        #region Member varibales
        /// <summary>
        /// Backing list for Attendance; only the employee-and-period constructors fill it,
        /// otherwise it stays null until set.
        /// </summary>
        private List<HR_ATTENDANCE> _att;
        #endregion

        /// <summary>
        /// Lazily creates a default context when none has been assigned yet; the parameterless
        /// constructors rely on this to fill _ctx.
        /// </summary>
        public INFOHRDBDataContext DBContextAtt
        {
            get
            {
                if(_ctx == null)
                {
                   _ctx = new INFOHRDBDataContext();
                }
                return _ctx;
            }
        }

        /// <summary>
        /// The base class is constructed without a context here, unlike the overloads that pass ctx
        /// to base.
        /// </summary>
        public AttendanceRepository()
        {
            _ctx = DBContextAtt;
        }

        /// <summary>
        /// Hands the same context to the base class and to _ctx, so LINQ queries, SubmitChanges and
        /// raw SQL share one unit of work.
        /// </summary>
        public AttendanceRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }


        public AttendanceRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            SetContext(ctx);
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
        }

        /// <summary>
        /// Same stored values as the previous overload, but _ctx comes from DBContextAtt and the
        /// base gets no context.
        /// </summary>
        public AttendanceRepository(string s, string u, string e, string le)
        {
            _ctx = DBContextAtt;
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }
    

        /// <summary>
        /// Loads the employee's rows for the period into Attendance as soon as the object is built;
        /// see GetAttendance(int, DateTime, DateTime) for the range rule.
        /// </summary>
        public AttendanceRepository(INFOHRDBDataContext ctx, int empnbr, DateTime pps, DateTime ppe)
            : base(ctx)
        {
            SetContext(ctx);
            Attendance = GetAttendance(empnbr, pps, ppe);
        }


        public AttendanceRepository(int empnbr, DateTime pps, DateTime ppe)
        {
            _ctx = DBContextAtt;
            Attendance = GetAttendance(empnbr, pps, ppe);
        }

        public List<HR_ATTENDANCE> Attendance
        {
            get { return _att; }
            set { _att = value; }
        }

        public AttendanceRepository(string connection)
            : this(new INFOHRDBDataContext(connection))
        {
        }
        
        /// <summary>
        /// With readonlydb true, object tracking is off, so entities read through this context
        /// cannot be changed and submitted with LINQ to SQL; this suits lookups such as
        /// HasAttendance.
        /// </summary>
        public AttendanceRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb) _ctx.ObjectTrackingEnabled = false;
        }

        public bool CheckAttendance(int rid)
        {
            HR_ATTENDANCE e = GetById(rid);
            if (e == null)
                return false;

            return true;
        }
        public List<HR_ATTENDANCE> GetAllAttendance()
        {
            return GetAll().ToList<HR_ATTENDANCE>();
        }

        /// <summary>
        /// Static total of AD_HRS for one employee, day and set of reasons; returns 0 through
        /// ISNULL when nothing matches.
        /// </summary>
        public static double GetSumOfHrs(int empnbr, string reasonSperatedByComma, DateTime d)
        {
            DBUtility db = null;
            // A failure of the default DBUtility constructor falls back to a connection string
            // held in the web cache under "LinqToSQL"; a failure there is swallowed as well.
            try
            {
                db = new DBUtility();
            }
            catch (Exception e){
                try
                {
                    db = new DBUtility(HttpRuntime.Cache["LinqToSQL"].ToString());
                }
                catch (Exception ex) { }
            }
            // The reason list is inserted verbatim inside IN (...), so callers pass it already
            // quoted, for example 'A','B'. Both sides are converted with style 101 (mm/dd/yyyy),
            // so only the calendar day is compared and the time of d is ignored.
            string s = "SELECT ISNULL(SUM(AD_HRS),0) AS TOTAL FROM HR_ATTENDANCE WHERE AD_EMPNBR = " + empnbr +
                " AND AD_REASON IN (" + reasonSperatedByComma + ") AND CONVERT(VARCHAR(10),AD_DOA,101) = " +
                "CONVERT(VARCHAR(10),CAST('" + Helpers.UniversalDate(d) + "' AS DATETIME), 101)";
           
                object o = db.ExecuteScalar(s);
                return Helpers.GetDouble(o);
            
        }
        /// <summary>
        /// The lower bound compares dates only, while the upper bound compares each row's date at
        /// midnight with ed as given. As a result, ed's day is always included: for sd 1 Mar 10:00
        /// and ed 5 Mar 00:00, rows dated 1 Mar through 5 Mar are returned, ordered by AD_DOA.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendance(int empnbr, DateTime sd, DateTime ed)
        {

            var c = from a in GetAll()
                        where a.AD_EMPNBR == empnbr &&
                            a.AD_DOA.Value.Date >= sd.Date && a.AD_DOA.Value.Date <= ed
                           orderby a.AD_DOA
                        select a;
                    if (c == null)
                        return null;

                    return c.ToList();
            
        }
        /// <summary>
        /// Rows for one employee on the day of d, with an exact reason match; the time part of d is
        /// ignored.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendance(int empnbr, DateTime d, string reason)
        {
            var c = from a in GetAll()
                    where a.AD_EMPNBR == empnbr &&
                       a.AD_DOA.Value.Date == d.Date && a.AD_REASON == reason
                       orderby a.AD_DOA
                    select a;
            if (c == null)
                return null;

            return c.ToList();
            
        }
        /// <summary>
        /// Same filter and ordering as GetAttendance(int, DateTime, string); HasAttendance uses
        /// this one.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendanceByDate(int empnbr, DateTime d, string reason)
        {
                    var c = from a in GetAll()
                            where a.AD_EMPNBR == empnbr &&
                               a.AD_DOA.Value.Date == d.Date && a.AD_REASON == reason
                               orderby a.AD_DOA
                            select a;
                    if (c == null)
                        return null;

                    return c.ToList();
            
        }
        /// <summary>
        /// hrs is parsed with Convert.ToDecimal, so a null string matches 0 hours and non-numeric
        /// text throws FormatException before any row is read. The date bounds follow the same rule
        /// as the three-argument range overload.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendance(int empnbr, DateTime sd, DateTime ed, string rea, string hrs)
        {

            var c = from a in GetAll()
                    where a.AD_EMPNBR == empnbr &&
                        a.AD_DOA.Value.Date >= sd.Date &&
                        a.AD_DOA.Value.Date <= ed &&
                        a.AD_REASON == rea &&
                        a.AD_HRS.Value == System.Convert.ToDecimal(hrs)

                    orderby a.AD_DOA
                    select a;
            if (c == null)
                return null;

            return c.ToList();

        }
        /// <summary>
        /// Like the previous overload, but only for rows whose AD_SOURCE is ESSAP, ESSA or TSAP,
        /// the same sources DeleteOldESSorTSAttendance removes.
        /// </summary>
        public List<HR_ATTENDANCE> GetESSorTSAttendance(int empnbr, DateTime sd, DateTime ed, string rea, string hrs)
        {

            var c = from a in GetAll()
                    where a.AD_EMPNBR == empnbr &&
                        a.AD_DOA.Value.Date >= sd.Date &&
                        a.AD_DOA.Value.Date <= ed &&
                        a.AD_REASON == rea &&
                        a.AD_HRS.Value == System.Convert.ToDecimal(hrs) &&
                        (a.AD_SOURCE == "ESSAP" || a.AD_SOURCE == "ESSA" || a.AD_SOURCE == "TSAP")

                    orderby a.AD_DOA
                    select a;
            if (c == null)
                return null;

            return c.ToList();

        }
        public List<HR_ATTENDANCE> GetAttendance(int empnbr, DateTime sd, DateTime ed, string rea)
        {

            var c = from a in GetAll()
                    where a.AD_EMPNBR == empnbr &&
                        a.AD_DOA.Value.Date >= sd.Date &&
                        a.AD_DOA.Value.Date <= ed &&
                        a.AD_REASON == rea
                    orderby a.AD_DOA
                    select a;
            if (c == null)
                return null;

            return c.ToList();

        }

        /// <summary>
        /// Runs caller-supplied SQL whose columns must map onto HR_ATTENDANCE; the text is executed
        /// as given.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendanceByQuery(string sql)
        {
            IEnumerable<HR_ATTENDANCE> items = _ctx.ExecuteQuery<HR_ATTENDANCE>(sql);
            if (items == null)
                return null;

            return items.ToList();
        }
        /// <summary>
        /// where is inserted as raw SQL after WHERE, and results are ordered by AD_DOA.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendances(string where)
        {
            string sql = "SELECT * FROM HR_ATTENDANCE WHERE " + where +
            " order by AD_DOA";
            IEnumerable<HR_ATTENDANCE> items = _ctx.ExecuteQuery<HR_ATTENDANCE>(sql);
            if (items == null)
                return null;

            return items.ToList();

        }
        /// <summary>
        /// Opens and disposes its own read-only repository, so it can be called without an
        /// instance; it is true when at least one row matches employee, day and reason.
        /// </summary>
        public static bool HasAttendance(int empnbr, DateTime d, string reason)
        {
            using (AttendanceRepository db = new AttendanceRepository(true))
            {
                List<HR_ATTENDANCE> att = db.GetAttendanceByDate(empnbr, d, reason);
                if (att == null) return false;
                if (att.ToList().Count() > 0)
                {
                    return true;
                }
                return false;
            }
        }
        /// <summary>
        /// Every attendance row linked to the request through AD_REQID, ordered by date.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendance(int reqid)
        {
            string sql = "SELECT * FROM HR_ATTENDANCE WHERE AD_REQID= " + reqid +
                " order by AD_DOA";
            IEnumerable<HR_ATTENDANCE> items = _ctx.ExecuteQuery<HR_ATTENDANCE>(sql);
            if (items == null)
                return null;

            return items.ToList();
        }

        /// <summary>
        /// Uses a private context disposed in finally, so _ctx is never touched. It returns the
        /// same employee's rows with the request's reason inside the request's FromDate to ToDate
        /// range that are not tied to this request. Any failure, including an unknown reqid leaving
        /// req null, returns null instead of throwing.
        /// </summary>
        public List<HR_ATTENDANCE> GetOtherAttendance(int reqid)
        {
            INFOHRDBDataContext DBContextAtt1 = INFOHRDBDataContext.CreateContext();
            try
            {
                RequestRepository r = new RequestRepository(DBContextAtt1);

                HR_VACTIMEOFF_REQ req = r.GetRequestById(reqid);


                // The OR AD_REQID IS NULL branch is needed because AD_REQID <> n is not true for
                // NULL in SQL, so unlinked rows would otherwise be dropped. The {0} placeholder is
                // sent as a query parameter carrying the reason, with null turned into an empty
                // string.
                string sql = "SELECT * FROM HR_ATTENDANCE WHERE AD_DOA >= '" + Helpers.UniversalDate(req.FromDate) + "' AND AD_DOA <= '" +
                    Helpers.UniversalDate(req.ToDate) + "' AND AD_EMPNBR = " + req.VT_EMPNBR.Value + " AND AD_REASON = {0}" +
                    " AND (AD_REQID <> " + req.VT_REQID + " OR AD_REQID IS NULL) order by AD_DOA";
                IEnumerable<HR_ATTENDANCE> items = DBContextAtt1.ExecuteQuery<HR_ATTENDANCE>(sql, req.VT_REASON ?? "");
                if (items == null)
                    return null;

                return items.ToList();
            }
            catch (Exception exc)
            {
                return null;
            }
            finally
            {
                if (DBContextAtt1 != null)
                {
                    DBContextAtt1.Dispose();
                }
            }
        }

        /// <summary>
        /// Request rows narrowed to one employee and reason; the reason travels as a parameter, not
        /// as inline text.
        /// </summary>
        public List<HR_ATTENDANCE> GetAttendance(int reqid, int empnbr, string reason)
        {
            string sql = "SELECT * FROM HR_ATTENDANCE WHERE AD_REQID= " + reqid +
                " AND AD_EMPNBR = " + empnbr + " AND AD_REASON={0} order by AD_DOA";
            IEnumerable<HR_ATTENDANCE> items = _ctx.ExecuteQuery<HR_ATTENDANCE>(sql, reason ?? "");
            if (items == null)
                return null;

            return items.ToList();
        }


        /// <summary>
        /// Inserts and submits at once; the returned AD_ATT_ID is read from the entity after
        /// SubmitChanges.
        /// </summary>
        public int AddAttendance(HR_ATTENDANCE at)
        {
            InsertOnSubmit(at);
            SubmitChanges();
            return at.AD_ATT_ID;   
         }


        /// <summary>
        /// Only AD_REASON and AD_HRS are copied onto the stored row; other fields changed on at are
        /// not saved. Any exception, such as a missing row, gives 0; otherwise at's id is returned.
        /// </summary>
        public int UpdateAttendance(HR_ATTENDANCE at)
        {
            try
            {
                HR_ATTENDANCE att1 = GetById(at.AD_ATT_ID);
                att1.AD_REASON = at.AD_REASON;
                att1.AD_HRS = at.AD_HRS;
                this.SubmitChanges();
            }
            catch (Exception e)
            {
                return 0;
            }
          
            return at.AD_ATT_ID;

        }
    

        /// <summary>
        /// Always returns 1 when it completes; a failure in lookup or submit propagates to the
        /// caller.
        /// </summary>
        public int DeleteAttendance(int Attendanceid)
        {
            HR_ATTENDANCE e = GetById(Attendanceid);
            DeleteOnSubmit(e, false);
            this.SubmitChanges();
            return 1;

        }

        /// <summary>
        /// First deletes the row loaded by id. If that throws, it attaches the passed entity to the
        /// context and deletes that instead. Only a failure of this second attempt yields 0.
        /// </summary>
        public int DeleteAttendance(HR_ATTENDANCE at)
        {
            bool deleted = false;
            try
            {
                HR_ATTENDANCE e = GetById(at.AD_ATT_ID);
                DeleteOnSubmit(e, false);
                this.SubmitChanges();
                deleted = true;
            }
            catch (Exception ex) { }
            try
            {
                if (!deleted)
                {
                    _ctx.HR_ATTENDANCEs.Attach(at);
                    DeleteOnSubmit(at, false);
                    this.SubmitChanges();
                }
            }
            catch (Exception ex) { return 0; }
            return 1;

        }

        /// <summary>
        /// Deletes directly in the database, bypassing tracked entities. hrs and reason are sent as
        /// parameters {0} and {1}, and the date bounds compare the full AD_DOA value. The
        /// SubmitChanges call afterwards flushes whatever else is pending on the repository, and
        /// the return value is the affected row count.
        /// </summary>
        public int DeleteOldESSorTSAttendance(int empnbr, DateTime d1, DateTime d2, string reason, string hrs)
        {
           
                string sql = "DELETE FROM HR_ATTENDANCE WHERE AD_EMPNBR= " + empnbr + " AND AD_HRS = {0}" +
                    " AND AD_DOA >= '" + Helpers.UniversalDate(d1) + "' AND AD_DOA <= '" + Helpers.UniversalDate(d2)
                    + "' AND AD_REASON={1} AND AD_SOURCE IN('ESSAP','ESSA','TSAP')";
                int i = _ctx.ExecuteCommand(sql, hrs ?? "", reason ?? "");
                this.SubmitChanges();
                return i;
            

        }
        /// <summary>
        /// Queues every row returned by the date-range lookup for deletion, submits them in one
        /// SubmitChanges call and returns how many were queued; 0 rows still submits.
        /// </summary>
        public int DeleteAttendance(int empnbr, DateTime pps, DateTime ppe, int ppnbr, int template)
        {
            int r = 0;
            List<HR_ATTENDANCE> att = GetAttendance(empnbr, pps, ppe);
            foreach (HR_ATTENDANCE a in att)
            {
                DeleteOnSubmit(a, false);
                r++;
            }

                this.SubmitChanges();
            
            return r;

        }
        /// <summary>
        /// Raw delete of all rows for the request; the returned count comes from ExecuteCommand,
        /// not from SubmitChanges.
        /// </summary>
        public int DeleteRequestAttendance(int reqid)
        {
            string sql = "DELETE FROM HR_ATTENDANCE WHERE AD_REQID= " + reqid;
            int i = _ctx.ExecuteCommand(sql);
            this.SubmitChanges();
            return i;

        }

        /// <summary>
        /// Narrower request delete limited to one employee and a reason passed as parameter {0}.
        /// </summary>
        public int DeleteRequestAttendance(int reqid, int empnbr, string reason)
        {
            string sql = "DELETE FROM HR_ATTENDANCE WHERE AD_REQID= " + reqid +
                " AND AD_EMPNBR = " + empnbr + " AND AD_REASON={0}";
            int i = _ctx.ExecuteCommand(sql, reason ?? "");
            this.SubmitChanges();
            return i;

        }

    
        /// <summary>
        /// Checks whether this employee number has or not
        /// duplicate attendance records. This query return duplicates
        /// if an employee punched in 2 times for the same hours and day and reason.
        /// Status, Session can be different. Source can be TM and ESSAP
        /// </summary>
        public System.Data.DataTable GetDuplicateAttendances(string empnbr, int mode)
        {
            string sql = "";

            // Mode 1 lists each duplicated row, counting only ESSAP rows when finding duplicates.
            // Mode 2 returns one grouped line per duplicate set with its Repeated count and the
            // raw reason code. Mode 3 is mode 1 without the source filter. In modes 1 and 3, RefNo
            // is an HTML link to the request when AD_REQID is set, and otherwise a text label with
            // the attendance id.
            switch (mode)
            {
                case 1:
                    sql = "SELECT (case when A.AD_REQID is not null then " +
            " '<a target=_blank href=''../ESS/TraceRequest.aspx?rid='+ cast(A.AD_REQID as varchar) + '''>' + cast(A.AD_REQID as varchar) + '</a>' " +
                        "when A.AD_REQID is null then " +
            " 'No RefeNo Attendance ID=' + cast(A.AD_ATT_ID as varchar) End) as RefNo, " +
            "dbo.getempname(a.AD_EMPNBR) + '(' + CAST(a.AD_EMPNBR AS VARCHAR) +')' as Name, " +
                    "a.AD_HRS as 'Hours',a.AD_DOA as 'Date', dbo.getcodedesc(a.AD_REASON,'ADRE') Reason, " +
                    "a.AD_LUSER as 'User', a.AD_LDATE as 'Last Modified Date', a.AD_LTIME as 'Last Modified Time'," +
                    "a.AD_SOURCE as 'Source'";
            sql += " FROM HR_ATTENDANCE a, ";
            sql += " (SELECT AD_EMPNBR, AD_HRS,AD_DOA, AD_REASON, COUNT(*) Repeated";
            sql += " FROM HR_ATTENDANCE ";
            sql += " WHERE AD_SOURCE = 'ESSAP'";
            sql += " GROUP BY AD_EMPNBR, AD_HRS,AD_DOA, AD_REASON";
            sql += " HAVING COUNT(*) > 1";
            sql += " ) att";
            sql += " WHERE att.AD_EMPNBR = a.AD_EMPNBR and att.ad_doa = a.ad_doa and att.ad_hrs = a.ad_hrs and att.ad_reason = a.ad_reason";

            // An empty or "0" empnbr means all employees. Any other text goes through ToEmpnbr, so
            // "abc" becomes 0 and produces AD_EMPNBR=0.
            if (Helpers.GetString(empnbr) != "" && Helpers.GetString(empnbr) != "0")
            {
                sql = sql + " AND a.AD_EMPNBR=" + ToEmpnbr(empnbr);
            }
                    break;
                case 2:
                    sql = "SELECT dbo.getempname(AD_EMPNBR) + '(' + CAST(AD_EMPNBR AS VARCHAR) +')' Name, " +
                        "AD_HRS 'Hours',AD_DOA 'Date', AD_REASON Reason, COUNT(*) Repeated" ;
                    sql += " FROM HR_ATTENDANCE";
                    if (Helpers.GetString(empnbr) != "" && Helpers.GetString(empnbr) != "0")
                    {
                        sql = sql + " WHERE AD_EMPNBR=" + ToEmpnbr(empnbr);
                    }
                    sql += " GROUP BY AD_EMPNBR, AD_HRS,AD_DOA, AD_REASON";
                    sql += " HAVING COUNT(*) > 1";
                    break;
                case 3:
                    sql = "SELECT (case when A.AD_REQID is not null then " +
                           " '<a target=_blank  href=''../ESS/TraceRequest.aspx?rid='+ cast(A.AD_REQID as varchar) + '''>' + cast(A.AD_REQID as varchar) + '</a>' " +
                                       "when A.AD_REQID is null then " +
                           " 'No RefeNo Attendance ID=' + cast(A.AD_ATT_ID as varchar) End) as RefNo, " +
                           "dbo.getempname(a.AD_EMPNBR) + '(' + CAST(a.AD_EMPNBR AS VARCHAR) +')' as Name, " +
                                   "a.AD_HRS as 'Hours',a.AD_DOA as 'Date', dbo.getcodedesc(a.AD_REASON,'ADRE') Reason, " +
                                   "a.AD_LUSER as 'User', a.AD_LDATE as 'Last Modified Date', a.AD_LTIME as 'Last Modified Time'," +
                                   "a.AD_SOURCE as 'Source'";
                   
                        sql += " FROM HR_ATTENDANCE a, ";
                        sql += " (SELECT AD_EMPNBR, AD_HRS,AD_DOA, AD_REASON,  COUNT(*) Repeated";
                        sql += "	FROM HR_ATTENDANCE ";
                        sql += "	GROUP BY AD_EMPNBR, AD_HRS,AD_DOA, AD_REASON";
                        sql += "	HAVING COUNT(*) > 1";
                        sql += " ) att";
                        sql += " WHERE att.AD_EMPNBR = a.AD_EMPNBR and att.ad_doa = a.ad_doa and att.ad_hrs = a.ad_hrs and att.ad_reason = a.ad_reason";

                        if (Helpers.GetString(empnbr) != "" && Helpers.GetString(empnbr) != "0")
                        {
                            sql = sql + " AND a.AD_EMPNBR=" + ToEmpnbr(empnbr);
                        }
                   
                    break;

            }
            // The ordering is appended after whichever mode's SQL was built, and the result comes
            // back as a DataTable through a new DBUtility.
            sql += " ORDER BY NAME, 'Date' DESC ";
            DBUtility db = new DBUtility();
            return db.ExecuteReader(sql);
           
        }

        /// <summary>
        /// Returns the parsed integer, or 0 when Helpers.GetString(empnbr) is not an integer, so
        /// only numbers reach the SQL text.
        /// </summary>
        private static int ToEmpnbr(string empnbr)
        {
            int value;
            if (int.TryParse(Helpers.GetString(empnbr), out value))
                return value;
            return 0;
        }

        /// <summary>
        /// True only when at least one attendance row carries this request id; nothing else about
        /// the request is checked.
        /// </summary>
        public bool IsApprovedRequest(int reqid)
        {
            List<HR_ATTENDANCE> attendance = GetAttendance(reqid);
            if (attendance == null) return false;
            if (attendance.Count == 0) return false;

            return true;
        }

        /// <summary>
        /// Unlike GetSumOfHrs, the bounds compare the full AD_DOA value, so the time parts of d1
        /// and d2 matter. An empty reasons string drops the reason filter, and any other value is
        /// inserted verbatim inside IN(...).
        /// </summary>
        public static double GetSumOfHoursForReasonsInRangeByEmployee(int empnbr, string reasons, DateTime d1, DateTime d2)
        {

            DBUtility db = new DBUtility();
            string sqlSpec = "SELECT  ISNULL(SUM(AD_HRS), 0 ) AS TOTAL FROM HR_ATTENDANCE WHERE AD_EMPNBR = " +
                empnbr + " AND AD_DOA >= '" + Helpers.UniversalDate(d1) + "' and AD_DOA <= '" +
                Helpers.UniversalDate(d2) + "'";
            if (reasons != "")
            {
                sqlSpec += " AND AD_REASON IN(" + reasons + ")";
            }
            object o = db.ExecuteScalar(sqlSpec);
            return Convert.ToDouble(o);
        }

        #region IDisposable Members

        /// <summary>
        /// Standard dispose pattern: releases the context and stops the finalizer from running
        /// afterwards.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }


        #endregion


        private RequestRepository _reqr;
        private IntPtr handle;
        private bool disposed = false;

        /// <summary>
        /// Only an explicit Dispose call (disposing true) disposes _ctx; the finalizer path touches
        /// no managed objects. The flag makes repeated calls do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    _ctx.Dispose();
                }
            }
            this.disposed = true;
        }

        ~AttendanceRepository()
        {
            Dispose(false);
        }
                
    }
}
