/*
 * Reads and writes HRENTHR rows through a LINQ to SQL context and answers whether an employee
 * holds a given entitlement type, optionally over a date range. Each instance keeps one context in
 * _ctx, created here or handed in. The two check methods query through it and cache each yes/no
 * answer in the ASP.NET session, so they need an active request with session state. Add and delete
 * use the inherited repository calls, while update and Dispose use _ctx directly.
 */
using System;
using System.Collections.Generic;
using System.Data.Linq;
using BRADEZADataAccess;
using System.Linq;
using System.Web;

namespace TelsaVio
{
    public class HoulyEntRepository : Repository<HRENTHR>, IDisposable
    {
        /// <summary>
        /// Dispose disposes this context even when the caller supplied it.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        private IntPtr handle;
        private bool disposed;

        public HoulyEntRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }


        /// <summary>
        /// Tracking is switched off right after creation because LINQ to SQL rejects the change
        /// once a query has run; such an instance can read but cannot submit changes.
        /// </summary>
        public HoulyEntRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();

            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }
        }

        public HoulyEntRepository(INFOHRDBDataContext ctx): base(ctx)
        {
            SetContext(ctx);
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        public HoulyEntRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c)
            : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        public HoulyEntRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        /// <summary>
        /// A reason containing '-' is cut to the text before it plus '+', so 'AB-CD' is looked up
        /// and cached as 'AB+'. A cached answer is returned without querying, so rows added later
        /// in the same session are not seen.
        /// </summary>
        public bool IsHourlyEntitlement(int empnbr, string reason)
        {
            string sql = "";
            if (Helpers.GetString(reason).IndexOf("-") > -1)
            {
                reason = reason.Substring(0, reason.IndexOf("-"));
                reason = reason + "+";
            }
            if (HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr] != null)
            {
                return Helpers.GetBool(HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr]);
            }
            // ExecuteQuery turns {0} and {1} into SQL parameters. The TB_NAME test in WHERE drops
            // rows without a matching HRTABL entry, so the outer join acts as an inner join.
            sql = @"SELECT H.* FROM HRENTHRS H LEFT OUTER JOIN HRTABL TBL ON H.HE_TYPE = TBL.TB_KEY WHERE TBL.TB_NAME ='ADRE' AND H.HE_EMPNBR={0} and HE_TYPE ={1}";
            var result = _ctx.ExecuteQuery<HRENTHR>(sql, empnbr, reason);

            if (result == null)
            {
                HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr] = false;
                return false;
            }

            if (result.ToList().Count > 0)
            {
                HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr] = true;
                return true;
            }

            HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr] = false;
            return false;
        }


        /// <summary>
        /// Checks that an entitlement's HE_FDATE..HE_TDATE covers all of d1..d2: a row for days 1
        /// to 30 matches d1 = 5, d2 = 10 but not d2 = 31. The raw date strings form part of the
        /// cache key.
        /// </summary>
        public bool IsHourlyEntitlementAtSpecificTime(int empnbr, string reason, string d1, string d2)
        {
            string sql = "";
            if (Helpers.GetString(reason).IndexOf("-") > -1)
            {
                reason = reason.Substring(0, reason.IndexOf("-"));
                reason = reason + "+";
            }
            if (HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr + d1 + d2] != null)
            {
                return Helpers.GetBool(HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr + d1 + d2]);
            }
            //system cfg 7b is not 8 hours based
            //it is based on quarters or billing cycle
            //so there is no need to check if employee needs hours or not
            if (reason.IndexOf("+") > -1)
            {
                // Any reason holding '+', including each shortened 'X-Y' reason, is answered true
                // without a query.
                HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr + d1 + d2] = true;
                return true;
            }
            sql = @"SELECT H.* FROM HRENTHRS H LEFT OUTER JOIN HRTABL TBL ON H.HE_TYPE = TBL.TB_KEY WHERE TBL.TB_NAME ='ADRE' AND H.HE_EMPNBR={0} and HE_TYPE ={1} AND {2} >= HE_FDATE  AND {3} <= HE_TDATE";
            var result = _ctx.ExecuteQuery<HRENTHR>(sql, empnbr, reason, Helpers.UniversalDate(d1), Helpers.UniversalDate(d2));

            if (result == null)
            {
                HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr + d1 + d2] = false;
                return false;
            }

            if (result.ToList().Count > 0)
            {
                HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr + d1 + d2] = true;
                return true;
            }


            HttpContext.Current.Session["IsHourlyEntitlement" + reason + empnbr + d1 + d2] = false;
            return false;
        }

        public HRENTHR GetHoulyEnt(int id)
        {
            return GetById(id);
        }

        public List<HRENTHR> GetAllHoulyEnt()
        {
            return GetAll().ToList();
        }

        public int AddHoulyEnt(HRENTHR ent)
        {
            InsertOnSubmit(ent);
            SubmitChanges();

            return 1;
        }

        /// <summary>
        /// Attach followed by Refresh with KeepCurrentValues keeps ent's values as current and
        /// loads the database values as originals, so the submit writes the differences. If Attach
        /// throws, the error is rethrown only when the context is not already tracking ent.
        /// </summary>
        public int UpdateHoulyEnt(HRENTHR ent)
        {
            try
            {
                _ctx.HRENTHRs.Attach(ent);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, ent);
            }
            catch (Exception)
            {
                if (_ctx.HRENTHRs.GetOriginalEntityState(ent) == null) throw;
            }
            _ctx.SubmitChanges();

            return 1;
        }

        public int DeleteHoulyEnt(int id)
        {
            HRENTHR ent = GetById(id);

            DeleteOnSubmit(ent, false);
            SubmitChanges();

            return 1;
        }
        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Only the explicit Dispose path releases _ctx. Errors from it are swallowed and disposed
        /// is set either way, so repeat calls do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    try
                    {
                        if (_ctx != null)
                        {
                            _ctx.Dispose();
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            disposed = true;
        }

        ~HoulyEntRepository()
        {
            Dispose(false);
        }
        #endregion
    }
}
