/*
 * Reads, adds, updates and deletes reason rows in the HRTABL table through a LINQ to SQL context
 * held in _ctx, with the generic query and change methods supplied by Repository<HRTABL>.
 * Attendance reasons are the rows whose TB_NAME is "ADRE". AddAttReason both checks for and writes
 * that kind of row. Whether AddReason, UpdateMachine and DeleteReason save at once depends on the
 * Commit flag, which only the two longest constructors set. Disposing the repository disposes
 * _ctx, even when the caller passed the context in.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Linq;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class MasterTRepository : Repository<HRTABL>, IDisposable
    {
        private INFOHRDBDataContext _ctx;
        private IntPtr handle;
        private bool disposed;
        /// <summary>
        /// Gives the context to the base class and also keeps it in _ctx, which UpdateMachine and
        /// Dispose use directly.
        /// </summary>
        public MasterTRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }
        /// <summary>
        /// Creates a private context for _ctx but does not pass it to the base constructor.
        /// </summary>
        public MasterTRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }
        /// <summary>
        /// With readonlydb true, the context stops tracking changes, so the rows it returns are for
        /// reading only.
        /// </summary>
        public MasterTRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }
        public MasterTRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c)
            : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }
        public MasterTRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;

        }
        /// <summary>
        /// Matches both key and table name, then returns the first match or null, so duplicate keys
        /// under one name yield one row. For example, GetReason("K", "ADRE") finds the row
        /// AddAttReason stored for key "K".
        /// </summary>
        public HRTABL GetReason(string r,string t)
        {
            var query = from m in GetAll()
                        where m.TB_KEY == r && m.TB_NAME == t
                        select m;
            if (query == null)
                return null;
            return query.ToList().FirstOrDefault();
        }
        public List<HRTABL> GetAttendanceReasons()
        {
            var query = from m in GetAll()
                        where m.TB_NAME == "ADRE"
                        select m;
            if (query == null)
                return null;
            return query.ToList();
        }
        /// <summary>
        /// Returns rows of every TB_NAME, sorted by description.
        /// </summary>
        public List<HRTABL> GetReasons()
        {
            var query = from m in GetAll()
                        orderby m.TB_DESC
                        select m;
            return query.ToList();
        }
        /// <summary>
        /// Works on its own repository and context, so it does not touch any caller's pending
        /// changes. Nothing is added if the key already exists under "ADRE".
        /// </summary>
        public static void AddAttReason(string rkey, string rDesc, string user, bool isAbsent = false)
        {
            using (MasterTRepository mt = new MasterTRepository())
            {
                if (!mt.IsAttendanceReason(rkey))
                {
                    HRTABL reason = new HRTABL();
                    reason.TB_NAME = "ADRE";
                    reason.TB_KEY = rkey;
                    reason.TB_DESC = rDesc;
                    reason.TB_ABSENCE = isAbsent;
                    reason.TB_COMPNO = "001";
                    reason.TB_INACTIVE = false;
                    // The date is stored at midnight and the time separately as a short time
                    // string in the current culture's format.
                    reason.TB_LDATE = DateTime.Now.Date;
                    reason.TB_LTIME = DateTime.Now.ToShortTimeString();
                    reason.TB_LUSER = user;
                    mt.AddReason(reason);
                    // Saved here directly because this repository was built without setting
                    // Commit.
                    mt.SubmitChanges();
                }   
            }
        }
        
        
        /// <summary>
        /// Always returns 1. Without Commit, the row waits for a later SubmitChanges.
        /// </summary>
        public int AddReason(HRTABL r)
        {
            
            InsertOnSubmit(r);
            if (Commit)
                SubmitChanges();
            return 1;
        }
        /// <summary>
        /// An error while attaching a row this context tracks is ignored. With Commit set, the
        /// context's pending changes are still submitted.
        /// </summary>
        public int UpdateMachine(HRTABL r)
        {
            try
            {
                // Attaching and then refreshing with KeepCurrentValues reads the stored values as
                // originals while keeping r's values, so the fields that differ are sent as
                // updates.
                _ctx.HRTABLs.Attach(r);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, r);
            }
            catch (Exception)
            {
                // A non-null original state means the context already tracks r. That is the case
                // being ignored, and any other failure is rethrown.
                if (_ctx.HRTABLs.GetOriginalEntityState(r) == null) throw;
            }
            if (Commit)
                _ctx.SubmitChanges();
            return 1;
        }
        public int DeleteReason(string r, string t)
        {
            HRTABL m = GetReason(r,t);
            DeleteOnSubmit(m, false);
            if (Commit)
                SubmitChanges();
            return 1;
        }
        /// <summary>
        /// Compares the description rather than the key, across all table names.
        /// </summary>
        public bool IsReason(string r)
        {
            var query = from mt in GetAll()
                        where mt.TB_DESC == r
                        select mt;
            if (query == null)
                return false;
            if (query.ToList().Count > 0)
                return true;
            return false;
        }
        /// <summary>
        /// This is the check AddAttReason uses to avoid inserting the same attendance key twice.
        /// </summary>
        public bool IsAttendanceReason(string r)
        {
            var query = from mt in GetAll()
                        where mt.TB_KEY == r && mt.TB_NAME=="ADRE"
                        select mt;
            if (query == null)
                return false;
            if (query.ToList().Count > 0)
                return true;
            return false;
        }
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        /// <summary>
        /// The disposed flag makes repeated calls harmless. The finalizer path passes false, so it
        /// does not touch the managed context.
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
        ~MasterTRepository()
        {
            Dispose(false);
        }
    }
}
