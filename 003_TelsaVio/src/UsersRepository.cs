/*
 * Reads and maintains HR_SECURE_BASIC user rows through a LINQ to SQL context, checks logins, and
 * builds a SQL WHERE fragment limiting which employees a user may see. Instance methods work on
 * the private _ctx context, which a constructor or SetContext supplies and Dispose releases. The
 * static helpers each open a short-lived read-only UsersRepository or EmployeeRepository in a
 * using block, so no context outlives the call. GetDepartmentSecurityString turns the user's
 * HRPASDEP rows into that fragment, and GetEmployeeNumberInMyDepartmentSecurity hands it to
 * EmployeeRepository.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using BRADEZADataAccess;
namespace TelsaVio
{

    /// <summary>
    /// Each instance owns the context in _ctx and releases it in Dispose, so callers should wrap it
    /// in using, as the static helpers here do.
    /// </summary>
    public class UsersRepository : Repository<HR_SECURE_BASIC>, IDisposable
    {

        /// <summary>
        /// The same context goes to the base and to _ctx through SetContext, so base operations and
        /// the raw queries below share it; disposing this repository also disposes that supplied
        /// context.
        /// </summary>
        public UsersRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {

            SetContext(ctx);
        }


        /// <summary>
        /// Field initializers run before any constructor body, so this null never overwrites the
        /// value SetContext stores.
        /// </summary>
        private INFOHRDBDataContext _ctx = null;

        /// <summary>
        /// Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Brien
        /// becomes O''Brien; null comes back as null, which string concatenation treats as empty.
        /// </summary>
        private static string EscapeSql(string value)
        {
            if (value == null)
            {
                return null;
            }
            return value.Replace("'", "''");
        }

        #region get one
        public HR_SECURE_BASIC GetUser(string userid)
        {

            string q = "";
            
            // {0} is a placeholder that ExecuteQuery sends as a command parameter, so no quoting
            // is needed; a null userid is sent as "". FirstOrDefault yields null when no row
            // matches.
            q = "SELECT distinct * from HR_SECURE_BASIC where USERID ={0}";
           

            var c = _ctx.ExecuteQuery<HR_SECURE_BASIC>(q, userid ?? "");

            if (c == null)
            {
                return null;
            }

            return c.FirstOrDefault<HR_SECURE_BASIC>();
        }
        #endregion
        /// <summary>
        /// Looks up the stored email for the employee number and the user id tied to that email;
        /// returns null unless the stored email equals the given one exactly, using a
        /// case-sensitive comparison, and otherwise loads the user by that id.
        /// </summary>
        public HR_SECURE_BASIC GetUser(string email, int empnbr)
        {

            string q = "";
            EmailRepository eRepo;
            string emailRequest="",userID="";
            // The email repository is disposed here, after both values have already been read into
            // locals.
            using ( eRepo = new EmailRepository(true))
            {
                emailRequest = eRepo.GetEmailByEmpNbr(empnbr);
                userID=eRepo.GetUserIDByEmail(emailRequest);
            }
            if (emailRequest != email)
            {
                return null;
            }
            

                q = "SELECT distinct * from HR_SECURE_BASIC where USERID ={0}";


                var c = _ctx.ExecuteQuery<HR_SECURE_BASIC>(q, Helpers.GetString(userID) ?? "");

                if (c == null)
                {
                    return null;
                }

                return c.FirstOrDefault<HR_SECURE_BASIC>();
           
        }

        #region get employees whom the user is administerd

        /// <summary>
        /// Builds the security fragment first and then passes it with the userid to
        /// GetEmployeeNumberInMyDepartmentSecurity's EmployeeRepository call; each step opens and
        /// closes its own context.
        /// </summary>
        public static string GetEmployeeNumberInMyDepartmentSecurity(string userid)
        {
            using (EmployeeRepository empRepo = new EmployeeRepository(true))
            {
                return empRepo.GetEmployeeEmpnbrList(userid, GetDepartmentSecurityString(userid));
            }
        }

        #endregion

        #region Is employee based user

        /// <summary>
        /// True only when the user exists and is flagged Empnbr_Based; an unknown userid gives
        /// false.
        /// </summary>
        public static bool IsEmployeeBased(string userid)
        {
            using (UsersRepository uRepo = new UsersRepository(true))
            {
                HR_SECURE_BASIC user = uRepo.GetUser(userid);
                if (user != null && user.Empnbr_Based)
                {
                    return true;
                }
            }
            return false;
        }
        #endregion

        #region Check login
        /// <summary>
        /// Both values are escaped and placed in quoted literals, and the query runs through
        /// DBUtility rather than _ctx; the result is true when at least one row matches both
        /// PassWord and USERID, false for a null table or zero rows.
        /// </summary>
        public static bool CheckUser(string userid, string password)
        {

            string q = "SELECT * FROM HR_SECURE_BASIC WHERE PassWord='" + EscapeSql(password) + "'";
            q += " and USERID='" + EscapeSql(userid) + "'";

            DBUtility dbu = new DBUtility();
            DataTable dt = dbu.ExecuteReader(q);


            if (dt == null)
            {
                return false;
            }

            if (dt.Rows.Count == 0)
            {
                return false;
            }

            return true;
        }
        #endregion

        #region Get employee number and fullname by userid
        /// <summary>
        /// SingleOrDefault throws when two rows share the userid and returns null when none match,
        /// making the EMPNBR access throw; those exceptions, or any from Helpers.GetInt32, are
        /// swallowed, so 0 means not found, duplicated or unconvertible.
        /// </summary>
        public static int GetUserEmpnbr(string userid)
        {
            using (UsersRepository uRepo = new UsersRepository(true))
            {
                uRepo.UserID = userid;
                var users = from u in uRepo.GetAll()
                            where u.USERID == userid
                            select u;

                try { return Helpers.GetInt32(users.SingleOrDefault().EMPNBR); }
                catch (Exception) { }
                return 0;
            }
        }

        /// <summary>
        /// Same lookup as GetUserEmpnbr: "" is returned when no row, more than one row, or any
        /// exception occurs.
        /// </summary>
        public static string GetUserFullName(string userid)
        {
            using (UsersRepository uRepo = new UsersRepository(true))
            {
                uRepo.UserID = userid;
                var users = from u in uRepo.GetAll()
                            where u.USERID == userid
                            select u;

                try { return users.SingleOrDefault().USERNAME; }
                catch (Exception) { }
                return "";
            }
        }
        #endregion

        #region Get security
        /// <summary>
        /// Employee-based users get " ED_EMPNBR = n", limiting them to their own record. Otherwise
        /// each HRPASDEP row becomes one parenthesised group, OR-ed with the next, and the closing
        /// " 1=2 )" gives the last "or" an operand; with no rows the result is " ( 1=2 ) ",
        /// matching nobody. A row with dept ALL, section S1 and nothing else gives roughly ( (1=1
        /// and 1=1 and 1=1 and 1=1 and 1=1 and ED_SECTION='S1') or 1=2 ).
        /// </summary>
        public static string GetDepartmentSecurityString(string userid)
        {
            string q = null;

            string dept = null, section = null, division = null, org = null;
            string adminby = null;
            string exemp = null, inempnbr = null;
            HR_SECURE_BASIC user;
            using (UsersRepository uRepo = new UsersRepository(true))
            {
                user = uRepo.GetUser(userid);
            }
            if ((user != null)&&(user.Empnbr_Based))
            {
                return " ED_EMPNBR = " + user.EMPNBR;
            }
            else
            {
                // ORDER BY only decides the order of the OR groups, not which employees match.
                q = "SELECT * from HRPASDEP WHERE PD_USERID = '" + EscapeSql(userid) + "' ORDER by PD_DEPT,PD_DIV,PD_SECTION,PD_ORG,PD_ADMINBY DESC";


                DBUtility dbu = new DBUtility();

                // Stays empty throughout this method, so the -NON subquery below always filters
                // HRTABL with just 1=1.
                string org_not_in = "";
                DataTable dt = dbu.ExecuteReader(q);
                string clause = " (";

                foreach (DataRow r in dt.Rows)
                {

                    if (r["PD_ORG"] != System.DBNull.Value)
                    {
                        org = r["PD_ORG"].ToString();
                    }
                    else { org = ""; }
                    if (r["PD_DEPT"] != System.DBNull.Value)
                    {
                        dept = r["PD_DEPT"].ToString();
                    }
                    else
                    {
                        dept = "";
                    }

                    if (Helpers.GetString(r["PD_DIV"]) != "")
                    {
                        division = r["PD_DIV"].ToString();
                    }
                    else
                    {
                        division = "";
                    }
                    if (Helpers.GetString(r["PD_SECTION"]) != "")
                    {
                        section = r["PD_SECTION"].ToString();
                    }
                    else
                    {
                        section = "";
                    }

                    if (Helpers.GetString(r["PD_ADMINBY"]) != "")
                    {
                        adminby = r["PD_ADMINBY"].ToString();
                    }
                    else
                    {
                        adminby = "";
                    }

                    if (Helpers.GetString(r["PD_EXCLEMPNBR"]) != "")
                    {
                        exemp = r["PD_EXCLEMPNBR"].ToString();
                    }
                    else { exemp = ""; }

                    if (Helpers.GetString(r["PD_INCLEMPNBR"]) != "")
                    {
                        inempnbr = r["PD_INCLEMPNBR"].ToString();
                    }
                    else { inempnbr = ""; }

                   

                    // Dept ALL means no department restriction for this row's group.
                    if (dept == "ALL")
                    {
                        clause += " (1=1 and ";
                    }
                    else
                    {
                        clause += " (ED_DEPTNO='" + EscapeSql(dept) + "' and ";
                    }



                    // -NON limits ED_ORG to keys listed in HRTABL under EDOR; -EXE adds no org
                    // condition at all.
                    if (org == "-NON" | org == "-EXE")
                    {

                        if (org != "-EXE" && org_not_in.IndexOf("1=1") == -1)
                        {
                            clause += " ED_ORG IN (SELECT TB_KEY FROM HRTABL WHERE TB_NAME='EDOR' AND " + (org_not_in == "" ? "1=1" : org_not_in) + ") and ";
                        }

                    }
                    else
                    {
                        if (Helpers.GetString(org) == "") { clause += " 1=1 and "; }
                        else if (org.Length == 0) { clause += " 1=1 and "; }
                        else
                        {
                            clause += " ED_ORG='" + EscapeSql(org) + "' and ";
                        }
                    }

                    if (Helpers.GetString(division) == "") { clause += " 1=1 and "; }
                    else if (division.Length == 0) { clause += " 1=1 and "; }
                    else
                    {
                        clause += " ED_DIV='" + EscapeSql(division) + "' and ";
                    }



                    if (Helpers.GetString(adminby) == "") { clause += " 1=1 AND "; }
                    else if (adminby.Length == 0) { clause += " 1=1 and "; }
                    else
                    {
                        clause += " ED_ADMINBY='" + EscapeSql(adminby) + "' and ";
                    }


                    if (Helpers.GetString(exemp) == "") { clause += " 1=1 and "; }
                    else if (exemp.Length == 0) { clause += " 1=1 and "; }
                    else
                    {
                        // PD_EXCLEMPNBR is placed inside IN ( ) as stored, so it must already be a
                        // comma-separated number list such as 101,102.
                        clause += " (ED_EMPNBR NOT IN(" + exemp + ")) and ";
                    }

                    // Because AND binds tighter than OR, a non-empty PD_INCLEMPNBR turns the group
                    // into (all filters above) OR ED_EMPNBR IN (list), adding the listed employees
                    // regardless of department, org or exclusions.
                    if (Helpers.GetString(section) == "")
                    {
                        if (inempnbr.Length > 0)
                        {
                            clause += " 1=1 OR (ED_EMPNBR IN (" + inempnbr + "))) or ";
                        }
                        else
                        {
                            clause += " 1=1) or ";
                        }
                    }
                    else if (section.Length == 0)
                    {
                        if (inempnbr.Length > 0)
                        {
                            clause += " 1=1 OR (ED_EMPNBR IN (" + inempnbr + "))) or ";
                        }
                        else
                        {
                            clause += " 1=1) or ";
                        }
                    }
                    else
                    {

                        if (inempnbr.Length > 0)
                        {
                            clause += " ED_SECTION='" + EscapeSql(section) + "' OR (ED_EMPNBR IN (" + inempnbr + "))) or ";
                        }
                        else
                        {
                            clause += " ED_SECTION='" + EscapeSql(section) + "') or ";
                        }
                    }

                }

                clause += " 1=2 ) ";
                return clause;

            }
        }
        #endregion

        #region Extras

        /// <summary>
        /// Returns "" when the email and employee number check in GetUser fails.
        /// </summary>
        public string GetUserID(string email, int empnbr)
        {
            HR_SECURE_BASIC user = GetUser(email, empnbr);
            if (user == null)
            {
                return "";
            }
            return user.USERID;
        }
        #endregion

        #region Users
        /// <summary>
        /// Returns every user ordered by USERNAME, or null if ExecuteQuery yields null.
        /// </summary>
        public List<HR_SECURE_BASIC> GetUsers(string serial)
        {

            string q = "";
            
            q = "SELECT distinct * from HR_SECURE_BASIC ORDER BY USERNAME";
          

            var c = _ctx.ExecuteQuery<HR_SECURE_BASIC>(q);

            if (c == null)
            {
                return null;
            }

            return c.ToList<HR_SECURE_BASIC>();
        }
        #endregion

        #region Add Update User

        /// <summary>
        /// Submits immediately; the return is always 1, so failures surface only as exceptions from
        /// SubmitChanges.
        /// </summary>
        public int AddUser(HR_SECURE_BASIC u)
        {
            this.InsertOnSubmit(u);
            this.SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Attach takes a detached entity, and Refresh with KeepCurrentValues loads the database
        /// row as its original values while keeping u's values, so SubmitChanges writes the
        /// differences. If Attach throws because this context already tracks u,
        /// GetOriginalEntityState is non-null and the error is ignored; any other failure is
        /// rethrown.
        /// </summary>
        public int UpdateUser(HR_SECURE_BASIC u)
        {

            try { this._ctx.HR_SECURE_BASICs.Attach(u); this._ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, u); }
            catch (Exception) { if (this._ctx.HR_SECURE_BASICs.GetOriginalEntityState(u) == null) throw; }
            this._ctx.SubmitChanges();
            return 1;
        }

        /// <summary>
        /// The row is fetched first so the base can queue the tracked entity for deletion before
        /// submitting.
        /// </summary>
        public int DeleteUser(int id)
        {
            HR_SECURE_BASIC user = this.GetById(id);
            this.DeleteOnSubmit(user, false);
            this.SubmitChanges();
            return 1;
        }
        #endregion


        /// <summary>
        /// Creates and owns a fresh context for this repository.
        /// </summary>
        public UsersRepository()
            : base()
        {
            
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        /// <summary>
        /// With readonlydb true, object tracking is turned off right after creation, before any
        /// query, so entities are read without change tracking; the static helpers use this form.
        /// </summary>
        public UsersRepository(bool readonlydb)
            :base()
        {

            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }
        }
        /// <summary>
        /// Replaces _ctx without disposing the previous context; Dispose later releases only the
        /// current one.
        /// </summary>
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        // Flag: Has Dispose already been called?
        bool disposed = false;

        // Public implementation of Dispose pattern callable by consumers.
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        // Protected implementation of Dispose pattern.
        protected virtual void Dispose(bool disposing)
        {
            // Repeated Dispose calls return here, so the context is disposed at most once.
            if (disposed)
                return;

            // The context is only touched when called from Dispose(), not from the finalizer, and
            // any exception from its Dispose is swallowed.
            if (disposing)
            {
                // Free any other managed objects here.
                try { _ctx.Dispose(); }
                catch (Exception) { }

            }

            

            disposed = true;
        }

        /// <summary>
        /// Runs only when Dispose was never called, since Dispose suppresses finalization.
        /// </summary>
        ~UsersRepository()
        {
            Dispose(false);
        }
    }
}
