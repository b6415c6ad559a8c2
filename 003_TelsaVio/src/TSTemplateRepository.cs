/*
 * Looks up HR_COMP_PRIORITY rows for a template: all rows of one template, or the single row for a
 * template and a reason key. The detailed lookup adds the template's weekend flag from
 * TemplateRepository. A static helper reads the TP_STATHLDY flag through a short-lived read-only
 * repository. Queries go through the base repository, and _ctx is held only so that Dispose can
 * release it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class TSTemplateRepository : Repository<HR_COMP_PRIORITY>, IDisposable 
    {
        
        INFOHRDBDataContext _ctx = null;

        public TSTemplateRepository(INFOHRDBDataContext ctx) : base(ctx)
        {
            this.SetContext(ctx);
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }
        /// <summary>
        /// With readonlydb true, tracking is off on _ctx from the start, so that context cannot
        /// submit changes.
        /// </summary>
        public TSTemplateRepository(bool readonlydb)
            : base()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }

        public TSTemplateRepository() : base()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        /// <summary>
        /// Returns every row whose TP_TEMPLATE equals id, or an empty list when none matches.
        /// </summary>
        public List<HR_COMP_PRIORITY> GetTemplate(int id)
        {
            var tpmq = GetAll().Where(t => t.TP_TEMPLATE == id); 
            if (tpmq == null)
                return null;
            return tpmq.ToList(); 
        }

        public HR_COMP_PRIORITY GetTemplateDetailedInfoByReason(int templateid, string reason)
        {
            try
            {
                // SingleOrDefault gives null when no row matches and throws when more than one
                // distinct row shares the template and reason, which the catch below rethrows.
                var tmq = GetAll().Where(t => t.TP_TEMPLATE == templateid && t.TB_KEY == reason).Distinct(); 
                if (tmq == null)
                    return null;
                HR_COMP_PRIORITY info = tmq.SingleOrDefault();
                if (info == null)
                    return null;
                using (var tq = new TemplateRepository())
                {
                    var template = tq.GetTemplateByID(templateid); 
                    if (template != null)
                    {
                        // A null TP_SHOW_WEEKEND counts as false; when the template is not found
                        // the flag is not set here at all.
                        if (template.TP_SHOW_WEEKEND.HasValue)
                            info.ShowWeekendTemplateLeve = template.TP_SHOW_WEEKEND.Value;
                        else
                            info.ShowWeekendTemplateLeve = false; 
                    }
                }
                return info;
            }
            catch (Exception ex)
            {
                throw ex; 
            }
        }

        /// <summary>
        /// Returns the row's TP_STATHLDY, or false when that is null, using a read-only repository
        /// that is disposed before returning.
        /// </summary>
        public static bool IsStatDisabledForThisReason(int templateid, string reason)
        {
            using (TSTemplateRepository tsr = new TSTemplateRepository(true))
            {
                HR_COMP_PRIORITY tmpinfo = tsr.GetTemplateDetailedInfoByReason(templateid, reason);
                if (tmpinfo.TP_STATHLDY != null)
                {
                    return tmpinfo.TP_STATHLDY.Value;
                }
                return false; 
            }
        }

        /// <summary>
        /// Same lookup as the detailed one but without the weekend flag, so no TemplateRepository
        /// is opened.
        /// </summary>
        public HR_COMP_PRIORITY GetTemplateInfoByReason(int templateid, string reason)
        {
            try
            {
                var tmq = GetAll().Where(t => t.TP_TEMPLATE == templateid && t.TB_KEY == reason).Distinct();
                if (tmq == null)
                    return null;
                HR_COMP_PRIORITY info = tmq.SingleOrDefault();
                if (info == null)
                    return null;
                return info; 
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        #region IDisposable members

        ~TSTemplateRepository()
        {
            Dispose(false);

        }



        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }



        /// <summary>
        /// Exceptions from disposing the context are swallowed, and the disposed flag makes
        /// repeated calls harmless.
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


        private bool disposed = false;

        #endregion
    }
}
