/*
 * Reads, inserts, updates and deletes HR_DASHBOARD_ITEM rows, each found by its DB_ITEMCODE.
 * Reads, inserts and deletes use members inherited from Repository<HR_DASHBOARD_ITEM>. Updates
 * work on the private _ctx directly. Constructors either take a caller's context, which goes to
 * the base and into _ctx, or create one with CreateContext. Dispose disposes _ctx however it was
 * obtained.
 */
using System;
using System.Linq;
using System.Data.Linq;
using System.Data.Common;
using System.Collections.Generic;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class DashItemRepository : Repository<HR_DASHBOARD_ITEM>, IDisposable
    {
        /// <summary>
        /// Used by UpdateDashItem and disposed by Dispose, so a context handed to a constructor or
        /// SetContext belongs to this repository from then on.
        /// </summary>
        private INFOHRDBDataContext _ctx;

        IntPtr handle;
        bool disposed;
        public string DepartmentSecurity { get; set; }
        public bool IsManager { get; set; }
        public DashItemRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            this.SetContext(ctx);
        }

        /// <summary>
        /// Creates its own context but calls the base without one, so this context is not passed to
        /// the base from here.
        /// </summary>
        public DashItemRepository()
        {
            this._ctx = INFOHRDBDataContext.CreateContext(); ;
        }

        public DashItemRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le, string deptsec, bool mgr)
            : base(ctx)
        {
            this.Serial = s;
            this.UserID = u;
            this.EmpNbr = e;
            this.LoginEmpnbr = le;
            this.SetContext(ctx);
            this.DepartmentSecurity = deptsec;
            this.IsManager = mgr;
        }

        public DashItemRepository(string s, string u, string e, string le, string deptsec, bool mgr)
        {
            this._ctx = INFOHRDBDataContext.CreateContext();
            this.Serial = s;
            this.UserID = u;
            this.EmpNbr = e;
            this.LoginEmpnbr = le;
            this.DepartmentSecurity = deptsec;
            this.IsManager = mgr;
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            this._ctx = ctx;
        }

        /// <summary>
        /// Returns the first row whose DB_ITEMCODE equals key, or null when none matches; ToList
        /// loads every match before the first is taken.
        /// </summary>
        public HR_DASHBOARD_ITEM GetDashItems(string key)
        {
             
            var results = GetAll().Where(d => d.DB_ITEMCODE == key);
            if (results == null) return null;
            return results.ToList().FirstOrDefault<HR_DASHBOARD_ITEM>();
        }

        public List<HR_DASHBOARD_ITEM> GetDashItems()
        {
            return GetAll().ToList();
        }

        /// <summary>
        /// The return is always 1, so a failure shows only as an exception from SubmitChanges.
        /// </summary>
        public int AddDashItem(HR_DASHBOARD_ITEM m)
        {
            InsertOnSubmit(m);
            SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Attach plus Refresh with KeepCurrentValues loads the stored row as the original values
        /// while keeping m's values, so SubmitChanges writes the differences. If either call
        /// throws, the error is rethrown only when the context is not already tracking m; a tracked
        /// entity is submitted anyway.
        /// </summary>
        public int UpdateDashItem(HR_DASHBOARD_ITEM m)
        {
           
           
            try {
                _ctx.HR_DASHBOARD_ITEMs.Attach(m);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, m);
            } catch (Exception) { if (_ctx.HR_DASHBOARD_ITEMs.GetOriginalEntityState(m) == null) throw; }
            _ctx.SubmitChanges();
            return 1;
        }

        /// <summary>
        /// id is an item code, looked up through GetDashItems(id).
        /// </summary>
        public int DeleteDashItem(string id)
        {
            var target = GetDashItems(id);
            DeleteOnSubmit(target, false);
            SubmitChanges();
            return 1;
        }

        #region Deconstructor

        public new void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The flag is set on every call, so a second call does nothing, and on the finalizer path
        /// _ctx is left alone.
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
            disposed = true;
        }
        ~DashItemRepository()
        {
            Dispose(false);
        }
        #endregion


    }
}
