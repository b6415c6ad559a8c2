/*
 * Reads and maintains HR_TEMPLATE rows over LINQ to SQL. Lookups go through the base GetAll and
 * GetById. An update attaches the given entity to this repository's own context before submitting,
 * and every write submits at once. Dispose releases the context that was created or passed in at
 * construction.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Transactions;
using System.Data.Linq;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class TemplateRepository : Repository<HR_TEMPLATE>, IDisposable
    {
        /// <summary>
        /// Context used by UpdateTemplate's Attach, Refresh and SubmitChanges. Dispose releases it.
        /// </summary>
        INFOHRDBDataContext _ctx;
        UsersRepository _u;

        public TemplateRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }

        public TemplateRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public TemplateRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }
        }

        public TemplateRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;

            SetContext(ctx);
        }

        public TemplateRepository(string s, string u, string e, string le)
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

        /// <summary>
        /// Loads the matches into a list and takes SingleOrDefault. It returns null when no row has
        /// that TP_ID and throws InvalidOperationException when more than one does.
        /// </summary>
        public HR_TEMPLATE GetTemplateByID( int id)
        {
            IQueryable<HR_TEMPLATE> templates;

            templates = from t in GetAll()
                        where t.TP_ID == id
                        select t;

            if(templates == null)
            {
                return null;
            }
            return templates.ToList().SingleOrDefault();
        }

        /// <summary>
        /// Returns every row in the order the database gives them, unsorted.
        /// </summary>
        public List<HR_TEMPLATE> GetTemplates()
        {
            return GetAll().ToList(); ;
        }

        public int AddTemplate(HR_TEMPLATE e)
        {
            InsertOnSubmit(e);
            SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Attach throws when this context already tracks e. That failure is ignored so the tracked
        /// edits still go out; a failed Attach for an untracked entity is rethrown. Refresh with
        /// KeepCurrentValues keeps e's current values, so they are the ones written.
        /// </summary>
        public int UpdateTemplate(HR_TEMPLATE e)
        {
            try
            {
                _ctx.HR_TEMPLATEs.Attach(e);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, e);
            }
            catch (System.Exception)
            {
                if (_ctx.HR_TEMPLATEs.GetOriginalEntityState(e) == null) throw;
            }
            _ctx.SubmitChanges();

            return 1;
        }

        public int DeleteTemplate(int id)
        {
            // The row from GetById goes to DeleteOnSubmit, and the delete is submitted straight
            // away. The result is always 1.
            HR_TEMPLATE e = GetById(id);
            DeleteOnSubmit(e, false);
            SubmitChanges();
            return 1;
        }

        #region IDisposable Members
        private IntPtr handle;
        private bool disposed = false;
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        // Protected implementation of Dispose pattern.
        protected virtual void Dispose(bool disposing)
        {
            // The disposed flag makes repeat calls do nothing, and any exception from disposing
            // the context is swallowed. The finalizer passes false and leaves the context alone.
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

        // Use C# destructor syntax for finalization code.
        ~TemplateRepository()
        {
            // Simply call Dispose(false).
            Dispose(false);
        }

        #endregion
    }
}
