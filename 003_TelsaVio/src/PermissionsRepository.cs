/*
 * Loads and maintains HR_SECURE_ACCESS rows, which hold a user's read and maintain rights per
 * function, over LINQ to SQL. A user id is first resolved through HR_SECURE_BASIC: when the user
 * has a security template, the rights stored under the template name are used instead of the
 * user's own. HasPermission caches the resolved list in ASP.NET session state through
 * InitializePermission and checks one function against it. The static HasReadPermission and
 * HasFullPermission test a list the caller already holds. Add, update and delete submit at once,
 * and Dispose releases the context.
 */
using System;
using System.Data;
using System.Data.Linq;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Transactions;
using System.Web;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class PermissionsRepository : Repository<HR_SECURE_ACCESS>, IDisposable
    {
        /// <summary>
        /// Context used for the raw template query and for Attach, Refresh and SubmitChanges in
        /// UpdatePermission. Dispose releases it.
        /// </summary>
        INFOHRDBDataContext _ctx;
        UsersRepository _u;
        private bool disposed = false;

        public PermissionsRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }

        public PermissionsRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public PermissionsRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }
        }

        public PermissionsRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;

            SetContext(ctx);
        }

        public PermissionsRepository(string s, string u, string e, string le)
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
        /// A read-only repository resolves the user's template name, stores it in UserID and loads
        /// the rights for it. The repository is disposed when the using block ends.
        /// </summary>
        public static List <HR_SECURE_ACCESS> GetPermissions(string userid)
        {
            using (PermissionsRepository p = new PermissionsRepository(true))
            {
                p.UserID = p.GetRightUserName(userid);
                return p.GetPermissionsByUser();
            }
        }

        /// <summary>
        /// Leaves the resolved name in UserID, so later calls to the parameterless list methods on
        /// this instance use it too.
        /// </summary>
        public List<HR_SECURE_ACCESS> GetPermissionsByUser(string userid)
        {
            UserID = GetRightUserName(userid);
            return GetPermissionsByUser();
        }

        /// <summary>
        /// When GetSecurityTemplate returns "" or "TEMPLATE", the user id itself is used. Any other
        /// result, for example "CLERK", replaces the user id, so the user gets the rights stored
        /// under that name.
        /// </summary>
        public string GetRightUserName(string userid)
        {
            string template = GetSecurityTemplate(userid);
            if (template == "" || template == "TEMPLATE")
            {
                return userid;
            }
            
            return template;
        }

        /// <summary>
        /// Reads one SECURE_TEMPLATE value with a parameterized query, where {0} is sent as a SQL
        /// parameter. If there are several rows, only the first is used. A failing query, a missing
        /// row and a null column all yield an empty string, so callers cannot tell these cases
        /// apart.
        /// </summary>
        public string GetSecurityTemplate(string userid)
        {
            string template;
            try
            {
                template = _ctx.ExecuteQuery<string>(
                    "SELECT SECURE_TEMPLATE FROM HR_SECURE_BASIC WHERE USERID = {0}", userid).FirstOrDefault();
            }
            catch (Exception)
            {
                return "";
            }

            if (template == null)
            {
                return "";
            }

            return Helpers.GetString(template);
        }

        public List<HR_SECURE_ACCESS> GetPermissionsByUser()
        {
            IQueryable<HR_SECURE_ACCESS > permissions = GetAll();
            IQueryable<HR_SECURE_ACCESS > user;

            // GetRightUserName(UserID) does not depend on the row, so it runs on the client and
            // its result goes to SQL as a parameter. UserID may already hold a resolved name, so
            // it is resolved a second time here. A template name maps to itself when it has no
            // template of its own.
            user = from e in permissions
                   where e.USERID == GetRightUserName(UserID)
                   
                   select e;
            if (user != null)
            {
                return user.ToList();
            }
            return null;
        }

        public List<HR_SECURE_ACCESS> GetReadPermissionsByUser()
        {
            IQueryable<HR_SECURE_ACCESS> permissions = GetAll();
            IQueryable<HR_SECURE_ACCESS> user;

            // Same lookup as GetPermissionsByUser, keeping only rows with ACCESSABLE set.
            user = from e in permissions
                   where e.USERID == GetRightUserName(UserID) && e.ACCESSABLE == true

                   select e;
            if (user != null)
            {
                return user.ToList();
            }
            return null;
        }

        public List<HR_SECURE_ACCESS> GetMaintainPermissionsByUser()
        {
            IQueryable<HR_SECURE_ACCESS> permissions = GetAll();
            IQueryable<HR_SECURE_ACCESS> user;

            // Same lookup as GetPermissionsByUser, keeping only rows with Maintainable set.
            user = from e in permissions
                   where e.USERID == GetRightUserName(UserID) && e.Maintainable == true

                   select e;
            if (user != null)
            {
                return user.ToList();
            }
            return null;
        }
        #region StaticMethods
        /// <summary>
        /// Initializes user permissions in session state
        /// </summary>
        /// <param name="userid">user id to retrieve permissions for</param>
        public void InitializePermission(string userid)
        {
            // The cached rights are reloaded when a different user id is asked for in the
            // session. Rights changed later are not seen until
            // this key is cleared. Needs a live HttpContext with session state.
            if (HttpContext.Current.Session["Permissons"] == null || (HttpContext.Current.Session["PermissonsUser"] as string) != userid)
            {
                // Both keys are written together. Code that reads this cache must use these exact
                // key spellings.
                HttpContext.Current.Session["Permissons"] = GetPermissionsByUser(userid);
                HttpContext.Current.Session["PermissonsUser"] = userid;
            }
        }
        /// <summary>
        /// Tests whether the specified user has read or maintain permission for the specified function
        /// </summary>
        /// <param name="user">user id to determine permission for</param>
        /// <param name="function">function the user wants to access</param>
        public bool HasPermission(string user, string function, bool checkread = true)
        {
            // Reads the session list that InitializePermission has just ensured. SingleOrDefault
            // gives false when the function has no row and throws InvalidOperationException when
            // it has more than one. Otherwise checkread picks the read flag when true and the
            // maintain flag when false.
            InitializePermission(user);
            List<HR_SECURE_ACCESS> permissions = (List<HR_SECURE_ACCESS>)HttpContext.Current.Session["Permissons"];

            IEnumerable<HR_SECURE_ACCESS> h = from p in permissions
                                              where p.FUNCTION == function
                                              select p;

            if (h == null)
            {
                return false;
            }

            HR_SECURE_ACCESS hh = h.SingleOrDefault();
            if (hh == null)
            {
                return false;
            }

            if (checkread)
            {
                return hh.HasReadAccess;
            }
            return hh.HasMaintainAccess;
            
        }

        /// <summary>
        /// Works only on the list passed in, with no session or database access. A null list gives
        /// false. A function with more than one readable row makes SingleOrDefault throw.
        /// </summary>
        public static bool HasReadPermission(string user, string function, List<HR_SECURE_ACCESS> permissions)
        {
            if (permissions == null)
            {
                return false;
            }
            IEnumerable<HR_SECURE_ACCESS> h = from p in permissions
                                              where p.FUNCTION == function && p.HasReadAccess == true
                                              select p;

            HR_SECURE_ACCESS hh = h.SingleOrDefault();
            if (hh != null)
            {
                return true;
            }
            return false; 

        }
        /// <summary>
        /// Like HasReadPermission, but the matching row must have both read and maintain access.
        /// </summary>
        public static bool HasFullPermission(string user, string function, List<HR_SECURE_ACCESS> permissions)
        {
            if (permissions == null)
            {
                return false;
            }
            IEnumerable<HR_SECURE_ACCESS> h = from p in permissions
                                              where p.FUNCTION == function && p.HasReadAccess == true && p.HasMaintainAccess == true
                                              select p;

            HR_SECURE_ACCESS hh = h.SingleOrDefault();
            if (hh != null)
            {
                return true;
            }
            return false;

        }
        #endregion
        public bool HasReadAccess(string user, string function)
        {
            return HasPermission(user, function, true);
            
        }

        public bool HasMaintainAccess(string user, string function)
        {
            return HasPermission(user, function, false);
        }
        
        /// <summary>
        /// Submits at once, since this repository has no Commit flag. The result is always 1.
        /// </summary>
        public int AddPermission(HR_SECURE_ACCESS e)
        {
            InsertOnSubmit(e);
            SubmitChanges();
            return 1;
        }

        public int UpdatePermission(HR_SECURE_ACCESS  e)
        {
            try
            {
                // Attach throws when this context already tracks the entity, for example when it
                // was loaded here. That is ignored so the tracked changes are still submitted; any
                // other Attach failure is thrown. A detached row is refreshed so its changes are written.
                _ctx.HR_SECURE_ACCESSes.Attach(e);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, e);
            }
            catch (System.Exception)
            {
                if (_ctx.HR_SECURE_ACCESSes.GetOriginalEntityState(e) == null)
                {
                    throw;
                }
            }
            _ctx.SubmitChanges();

            return 1;
        }

        /// <summary>
        /// The row from GetById goes to DeleteOnSubmit, and the delete is submitted straight away.
        /// </summary>
        public int DeletePermission(int id)
        {
            HR_SECURE_ACCESS  e = GetById(id);
            DeleteOnSubmit(e, false);
            SubmitChanges();
            return 1;
        }

        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        // Protected implementation of Dispose pattern.
        protected virtual void Dispose(bool disposing)
        {
            // The disposed flag makes repeat calls do nothing, and any exception from disposing
            // the context is swallowed. The finalizer passes false and does not touch the context.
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
        ~PermissionsRepository()
        {
            // Simply call Dispose(false).
            Dispose(false);
        }

        #endregion
    }
}
