/*
 * Issues and checks session tokens for web service callers. Each token is stored as a row holding
 * the user, a GUID token, the session id and an expiry time. AddUserToken deletes the user's
 * existing rows with a raw SQL command and then inserts a new token valid for 20 minutes.
 * IsValidToken and the lookup methods match only rows whose expiry time has not yet passed. Each
 * static helper creates and disposes its own repository and data context, so calls share no
 * tracked state.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class WSSecurityRepository : Repository<HR_WEBSERVSECURITY>, IDisposable
    {
        private INFOHRDBDataContext _ctx;
        private UsersRepository _u;

        public WSSecurityRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }
        public WSSecurityRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        public WSSecurityRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }
        public WSSecurityRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            SetContext(ctx);
        }

        public WSSecurityRepository(string s, string u, string e, string le)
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
        /// Only unexpired rows count: a row expiring at 10:20 is returned up to and including
        /// 10:20, and not after.
        /// </summary>
        public List<HR_WEBSERVSECURITY> GetTokenByUser(string userid)
        {
            IQueryable<HR_WEBSERVSECURITY> a = GetAll().Where(e => e.WS_USERID == userid && e.WS_EXPIRYTIME >= DateTime.Now);

            if (a != null)
            {
                return a.ToList();
            }
            return null;
        }
        public List<HR_WEBSERVSECURITY> GetToken(string token)
        {
            IQueryable<HR_WEBSERVSECURITY> a = GetAll().Where(e => e.WS_TOKEN == token && e.WS_EXPIRYTIME >= DateTime.Now);

            if (a != null)
            {
                return a.ToList();
            }
            return null;
        }
        /// <summary>
        /// ExecuteCommand sends the {0} placeholder as a parameter rather than splicing it into the
        /// SQL text. The result is the number of rows deleted, which is 0 when the user had none.
        /// </summary>
        public int ClearUserTokens(string userid)
        {
            int re = _ctx.ExecuteCommand("DELETE FROM HR_WEBSERVSECURITY WHERE WS_USERID={0}", userid);
            return re;
        }
        /// <summary>
        /// Clearing first means the user holds only the token issued by this call, so an older
        /// token stops validating once a new one is issued. The delete and the insert run as
        /// separate commands on the same context.
        /// </summary>
        public static string  AddUserToken(string user, string sesionid)
        {
            using (WSSecurityRepository wssec = new WSSecurityRepository())
            {
                wssec.ClearUserTokens(user);
            
            HR_WEBSERVSECURITY ws = new HR_WEBSERVSECURITY();
            string guid = Guid.NewGuid().ToString();
            ws.WS_USERID = user;
            ws.WS_TOKEN = guid;
            ws.WS_SESSIONID = sesionid;
            ws.WS_LDATE = DateTime.Now;
            ws.WS_LTIME = DateTime.Now.ToShortTimeString();
            ws.WS_LUSER = user;
            ws.WS_LOGINTIME = DateTime.Now;
            // Expiry is login time plus 20 minutes; for example, a login at 09:00 expires at
            // 09:20.
            ws.WS_EXPIRYTIME = ws.WS_LOGINTIME.Value.AddMinutes(20);
            wssec.AddToken(ws);
            return ws.WS_TOKEN;
            }
        }
        /// <summary>
        /// A token is valid when at least one unexpired row holds exactly this token string. The
        /// read-only repository is disposed before the result is returned.
        /// </summary>
        public static bool IsValidToken(string token)
        {
            using (WSSecurityRepository wssec = new WSSecurityRepository(true))
            {
                List<HR_WEBSERVSECURITY> a = wssec.GetToken(token);

                if (a == null) return false;

                if (a.Count() == 0) return false;
            }
            return true;
        }
        public List<HR_WEBSERVSECURITY> GetSettings()
        {
            return GetAll().ToList();
        }
        public int AddToken(HR_WEBSERVSECURITY e)
        {
            InsertOnSubmit(e);
            SubmitChanges();
            return (1);
        }
        /// <summary>
        /// Writes back a detached token entity. If Attach fails, the update continues only when the
        /// context already tracks the entity.
        /// </summary>
        public int UpdateToken(HR_WEBSERVSECURITY e)
        {
            try
            {
                _ctx.HR_WEBSERVSECURITies.Attach(e);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, e);
            }
            catch (Exception ex)
            {
                if (_ctx.HR_WEBSERVSECURITies.GetOriginalEntityState(e) == null) throw;
            }
            _ctx.SubmitChanges();
            return (1);
        }
        public int DeleteToken(int id)
        {
            HR_WEBSERVSECURITY e;
            e = GetById(id);
            DeleteOnSubmit(e, false);
            SubmitChanges();
            return (1);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disposes the context only on an explicit Dispose call and swallows any error; the
        /// finalizer path skips it.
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
                    catch (Exception ex)
                    {
                    }
                }
            }
            disposed = true;
        }

        private IntPtr handle;
        private bool disposed = false;

        ~WSSecurityRepository()
        {
            Dispose(false);
        }
    }
}
