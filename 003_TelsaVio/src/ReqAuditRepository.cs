using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Linq;
using System.Linq.Expressions;
using System.Web;
using BRADEZADataAccess;
using System.Web.Security;

namespace TelsaVio
{
    /// <summary>
    /// Repository over HR_REQAUDIT, the audit trail of request transactions. It keeps its own
    /// context in _ctx.
    /// </summary>
    public class ReqAuditRepository : Repository<HR_REQAUDIT>, IDisposable
    {
      
        private INFOHRDBDataContext _ctx;
        private IntPtr handle;
        public ReqAuditRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        /// <summary>
        /// The supplied context is shared with the base and kept in _ctx. Dispose will dispose it,
        /// so the caller must not reuse it afterwards.
        /// </summary>
        public ReqAuditRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }

        public ReqAuditRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;

            SetContext(ctx);
        }

        public ReqAuditRepository(string s, string u, string e, string le)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;

            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            this._ctx = ctx;
        }
        /// <summary>
        /// Returns every audit row for the request, or an empty list when there are none.
        /// </summary>
        public List<HR_REQAUDIT> GetAuditByRequestID(int rid)
        {
            var pr = from a in GetAll().Where(a => a.RT_REQID == rid)
                     select a;
            if (pr == null)
            {
                return null;
            }
            return pr.ToList();
        }

        public List<HR_REQAUDIT> GetAllAudit()
        {
            
            return GetAll().ToList();
        }

        /// <summary>
        /// Counts rows for request id whose transaction type matches s ignoring case.
        /// CheckStatus("approved", 42) counts rows for request 42 typed "APPROVED" or "Approved",
        /// and gives 0 when none match.
        /// </summary>
        public int CheckStatus(string s, int id)
        {
            var pr = GetAll().Where(a =>a.RT_TRSTYPE.ToUpper() == s.ToUpper() && a.RT_REQID == id);

            if (pr == null)
            {
                return 0;
            }
            return pr.ToList().Count;
        }
        public int AddReqAudit(HR_REQAUDIT a)
        {
            InsertOnSubmit(a);
            SubmitChanges();
            return 1;
        }
        public int UpdateReqAudit(HR_REQAUDIT a)
        {
            try
            {
                // Throws when the row is already tracked by _ctx. That case is ignored, and
                // SubmitChanges still runs.
                _ctx.HR_REQAUDITs.Attach(a);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, a);
            }
            catch (Exception ex) { if (_ctx.HR_REQAUDITs.GetOriginalEntityState(a) == null) throw; }
            _ctx.SubmitChanges();
            return 1;
        }

        public int DeleteAudit(int id)
        {
            HR_REQAUDIT a = GetById(id);
            DeleteOnSubmit(a, false);

            SubmitChanges();
            return 1;
        }

        #region Implementation of IDisposable
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion

        #region Protected Interface
        /// <summary>
        /// _ctx is disposed only on an explicit Dispose, not from the finalizer.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    // Release managed resources
                    try
                    {
                        _ctx.Dispose();
                    }
                    catch (Exception e) { }
                }

                // Note that this is not thread safe.
                // Another thread could start disposing the object
                // after the managed resources are disposed,
                // but before the disposed flag is set to true.
                // If thread safety is necessary, it must be
                // implemented by the client.
            }
            this.disposed = true;
        }



        // Use C# destructor syntax for finalization code.
        // This destructor will run only if the Dispose method
        // does not get called.
        ~ReqAuditRepository()
        {
            // Do not re-create Dispose clean-up code here.
            // Calling Dispose(false) is optimal in terms of
            // readability and maintainability.
            Dispose(false);



        }


        // Track whether Dispose has been called.
        private bool disposed = false;

        #endregion

    }
}
