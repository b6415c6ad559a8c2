using System;
using System.Linq;
using System.Data;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.Security.Cryptography;
using System.Web.Security;
using System.Web.SessionState;
using System.Web;
using System.Security.Principal;
using BRADEZADataAccess;
using log4net;
using System.Data.Linq;

namespace TelsaVio
{
    //Attendance Repository
    public class AttendanceSecurityRepository : Repository<HR_SECURE_ATTENDANCE>, IDisposable
    {

        /// <summary>
        /// _ctx is disposed in Dispose even when the caller passed it in, so a shared context must
        /// not be used after this repository is disposed.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        private UsersRepository _u;

        private IntPtr handle;
        private bool disposed = false;

        public AttendanceSecurityRepository(INFOHRDBDataContext ctx) : base(ctx)
        {
            SetContext(ctx);
        }

        public AttendanceSecurityRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        // this constructor is if you want only readonly context. It can save the db resources
        public AttendanceSecurityRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            // With tracking off the context can only read, and SubmitChanges throws.
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }

        public AttendanceSecurityRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;

            SetContext(ctx);
        }
        public AttendanceSecurityRepository(string s, string u, string e, string le)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        public List<Reasons> GetAttendanceReasonByUser(string userid)
        {
            // UserID is kept on the instance, so later calls without an argument reuse this user.
            UserID = userid;
            return GetAttendanceReasonByUser();
        }

        public List<Reasons> GetAttendanceReasonByUser()
        {
            // ExecuteQuery sends {0} as a SQL parameter, not as text in the statement. Columns map
            // to Reasons members by name, so CODENAME and DESCRIPTION must match members of
            // Reasons. A null UserID is sent as an empty string, not as SQL NULL.
            var timeoffs = _ctx.ExecuteQuery<Reasons>("SELECT CODENAME,DESCRIPTION FROM HR_SECURE_ATTENDANCE WHERE USERID={0} AND ACCESSABLE = 1", UserID ?? "");
            // ToList reads the rows now, so the result stays usable after the context is disposed.
            return timeoffs == null ? null : timeoffs.ToList();
        }

        public List<HR_SECURE_ATTENDANCE> GetAttendanceReasons()
        {
            return GetAll().ToList();
        }

        public int AddAttendanceReason(HR_SECURE_ATTENDANCE e)
        {
            InsertOnSubmit(e);
            SubmitChanges();

            // Returns 1 on every path that completes. A failed SubmitChanges throws instead.
            return 1;
        }

        public int UpdateAttendanceReason(HR_SECURE_ATTENDANCE e)
        {
            try
            {
                // Attach throws when this context already tracks the entity or tracking is off.
                // For an entity it tracks, the exception is ignored so SubmitChanges still runs.
                _ctx.HR_SECURE_ATTENDANCEs.Attach(e);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, e);
            }
            catch (Exception)
            {
                if (_ctx.HR_SECURE_ATTENDANCEs.GetOriginalEntityState(e) == null) throw;
            }
            _ctx.SubmitChanges();

            return 1;
        }

        public int DeleteAttendanceReason(int id)
        {
            HR_SECURE_ATTENDANCE e = GetById(id);
            DeleteOnSubmit(e, false);
            SubmitChanges();

            return 1;
        }

        //
        // Use C# destructor syntax for finalization code.
        // This destructor will run only if the Dispose method 
        // does not get called. 
        //
        ~AttendanceSecurityRepository()
        {
            Dispose(false);
        }

        //Implement IDisposable. 
        public void Dispose()
        {
            Dispose(true);
            // Take yourself off the Finalization queue 
            // to prevent finalization code for this object
            // from executing a second time.
            GC.SuppressFinalize(this);
        }

        // Dispose(bool disposing) executes in two distinct scenarios.
        // If disposing equals true, the method has been called directly
        // or indirectly by a user's code.
        // If disposing equals false, the method has been called by the 
        // runtime from inside the finalizer and you should not reference 
        // other objects.
        protected virtual void Dispose(bool disposing)
        {
            // Check to see if Dispose has already been called.
            if (!this.disposed)
            {
                if (disposing)
                {
                    // Dispose managed resources.
                    try
                    {
                        // Only reached from Dispose(). The finalizer skips _ctx because it may
                        // already be finalized.
                        _ctx.Dispose();
                    }
                    catch (Exception)
                    { 
                    //do nothing 
                    }
                }
            }
            // Set on every call, so a second Dispose does nothing.
            disposed = true;
        }

    }
    // Cal requests
    public class CalendarRequestRepository : Repository<HR_CALREQTRACKING>, IDisposable
    {

        /// <summary>
        /// _ctx is disposed in Dispose even when the caller passed it in, so a shared context must
        /// not be used after this repository is disposed.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        private UsersRepository _u;

        private IntPtr handle;
        private bool disposed = false;

        public CalendarRequestRepository(INFOHRDBDataContext ctx) : base(ctx)
        {
            SetContext(ctx);
        }

        public CalendarRequestRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        // this constructor is if you want only readonly context. It can save the db resources
        public CalendarRequestRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            // With tracking off the context can only read, and SubmitChanges throws.
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }

        public CalendarRequestRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;

            SetContext(ctx);
        }
        public CalendarRequestRepository(string s, string u, string e, string le)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        public HR_CALREQTRACKING GetCalendarByID(int id)
        {
            return GetById(id);
        }

        public HR_CALREQTRACKING GetLastCalendarRequestID(int id)
        {
            // Newest CR_LASTCALSENT comes first, so the first row is the latest invitation sent
            // for the request.
            IQueryable<HR_CALREQTRACKING> m = GetAll().OrderByDescending(cr => cr.CR_LASTCALSENT).Where(cr => cr.CR_REQID == id);
            if (m == null)
                return null;

            // Returns null when the request has no invitation.
            return m.ToList().FirstOrDefault();
        }

        public HR_CALREQTRACKING GetLastCalendarRequestByOtherTokens(int empnbr, string reason, DateTime d1, DateTime d2, double totalhrs)
        {
            IQueryable<HR_CALREQTRACKING> q;

            // The stored range must lie inside d1..d2 and the hours must match exactly. The sign
            // of totalhrs is dropped: -7.5 and 7.5 both match a stored 7.5.
            q = GetAll().OrderByDescending(cr => cr.CR_LASTCALSENT).Where(cr => cr.CR_EMPNBR == empnbr && cr.CR_REASON == reason && cr.CR_FROMDATE >= d1 && cr.CR_TODATE <= d2 && cr.CR_TOTHRS == Math.Abs((decimal)(totalhrs)));
            
            // Returns null when nothing matches. Otherwise the most recently sent match is
            // returned.
            return q.FirstOrDefault();
        }

        public int AddCalenderRequest(HR_CALREQTRACKING e)
        {
            InsertOnSubmit(e);
            SubmitChanges();

            return 1;
        }

        public int AddCalenderRequest(HR_VACTIMEOFF_REQ req, string entrytype, string loginuseremail, string userid, string ccemails, int sequence=0)
        {
            // Each .Value below throws InvalidOperationException when that request field is null,
            // and nothing is saved.
            HR_CALREQTRACKING e = new HR_CALREQTRACKING();
            e.CR_CALTYPE = entrytype;
            e.CR_CCEMAILS = ccemails;
            e.CR_EMPEMAIL = req.VT_EMPEMAIL;
            e.CR_EMPNBR = req.VT_EMPNBR.Value;
            e.CR_SUPEREMPNBR = req.VT_SUPER.Value;
            e.CR_USERID = req.VT_USERID;
            e.CR_EXHOLIDAY = req.VT_EXCLUDE_HOLIDAY.Value;
            e.CR_EXWEEKEND = req.VT_EXCLUDE_WEEKEND.Value;
            e.CR_FROMDATE = req.VT_FROM.Value;
            e.CR_TODATE = req.VT_TO.Value;
            e.CR_ICALEVENTSTR = req.VT_REQTRACKING;
            // Local server time. Each DateTime.Now is a separate read, so these fields can differ
            // slightly.
            e.CR_LASTCALSENT = DateTime.Now;
            e.CR_LDATE = DateTime.Now;
            e.CR_LOGINUSEREMAIL = loginuseremail;
            // The format follows the current thread culture.
            e.CR_LTIME = DateTime.Now.ToShortTimeString();
            e.CR_LUSER = userid;
            e.CR_ICALSEQUENCE = sequence;
            e.CR_PARENTID = req.VT_PARREQID;
            e.CR_REASON = req.VT_REASON;
            e.CR_REASON_TABL = req.VT_REASON_TABL;
            e.CR_REQID = req.VT_REQID.Value;
            e.CR_SUPEREMAIL = req.VT_SUPEREMAIL;
            e.CR_TOTDAYS = req.VT_DAYSTOTAL.Value;
            e.CR_TOTHRS = req.VT_TOTHRS;

            InsertOnSubmit(e);
            SubmitChanges();

            return 1;
        }

        public int UpdateCalenderRequest(HR_CALREQTRACKING e)
        {
            try
            {
                // Attach throws when this context already tracks the entity or tracking is off.
                // For an entity it tracks, the exception is ignored so SubmitChanges still runs.
                _ctx.HR_CALREQTRACKINGs.Attach(e);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, e);
            }
            catch (Exception)
            {
                if (_ctx.HR_CALREQTRACKINGs.GetOriginalEntityState(e) == null) throw;
            }
            _ctx.SubmitChanges();

            return 1;
        }

        public int DeleteCalenderRequest(int id)
        {
            HR_CALREQTRACKING e = GetById(id);
            DeleteOnSubmit(e, false);
            SubmitChanges();

            return 1;
        }

        //
        // Use C# destructor syntax for finalization code.
        // This destructor will run only if the Dispose method 
        // does not get called. 
        //
        ~CalendarRequestRepository()
        {
            Dispose(false);
        }

        //Implement IDisposable. 
        public void Dispose()
        {
            Dispose(true);
            // Take yourself off the Finalization queue 
            // to prevent finalization code for this object
            // from executing a second time.
            GC.SuppressFinalize(this);
        }

        // Dispose(bool disposing) executes in two distinct scenarios.
        // If disposing equals true, the method has been called directly
        // or indirectly by a user's code.
        // If disposing equals false, the method has been called by the 
        // runtime from inside the finalizer and you should not reference 
        // other objects.
        protected virtual void Dispose(bool disposing)
        {
            // Check to see if Dispose has already been called.
            if (!this.disposed)
            {
                if (disposing)
                {
                    // Dispose managed resources.
                    try
                    {
                        // Only reached from Dispose(). The finalizer skips _ctx because it may
                        // already be finalized.
                        _ctx.Dispose();
                    }
                    catch (Exception)
                    { 
                    //do nothing 
                    }
                }
            }
            // Set on every call, so a second Dispose does nothing.
            disposed = true;
        }

    }
}
