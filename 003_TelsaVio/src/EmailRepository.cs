/*
 * Looks up, lists and edits HR_EMAIL records, mapping between user IDs, employee numbers and email
 * addresses through a LINQ to SQL data context. A lookup by employee number first finds that
 * employee's most recently logged-in user ID in the users table, then reads that user's email row.
 * The static combined lookup tries the user ID first and falls back to the employee number.
 * Supervisor lists come either from rows flagged as supervisors or from the reporting authorities
 * in one employee's current job history, with usernames refilled from the users table before
 * sorting. Dispose disposes whatever context _ctx holds, including one passed in, so a shared
 * context is unusable afterwards.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Text;
using System.Web;
using BRADEZADataAccess;
using System.Web.Security;
using System.Data;
using System.Data.Linq;
using System.Data.Linq.SqlClient;

namespace TelsaVio
{
    public class EmailRepository : Repository<HR_EMAIL>, IDisposable
    {
        
        /// <summary>
        /// Context used for updates, for the raw SQL in GetSupervisors and for disposal;
        /// constructors without a ctx argument create it here and do not pass it to the base class.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        private UsersRepository _u;
        private IntPtr handle;

        /// <summary>
        /// Passes ctx to the base repository and also keeps it in _ctx, so base queries and the
        /// updates here use the same context.
        /// </summary>
        public EmailRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }
        public EmailRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        public EmailRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            // With object tracking off the context is read-only and SubmitChanges on it throws;
            // the static lookups below use this constructor for that reason.
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }
        /// <summary>
        /// The four strings land on the base members Serial, UserID, EmpNbr and LoginEmpnbr; the
        /// parameterless GetEmailByUser and GetEmailByEmpNbr read UserID and EmpNbr.
        /// </summary>
        public EmailRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;

            SetContext(ctx);
        }
        public EmailRepository(string s, string u, string e, string le)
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
        /// Stores userid in UserID first because the parameterless overload reads that member, and
        /// it stays set after the call.
        /// </summary>
        public string GetEmailByUser(string userid)
        {
            UserID = userid;
            return GetEmailByUser();
        }
        public string GetEmailByUser()
        {
              // The Where is deferred, so the Count check and FirstOrDefault below each enumerate
              // it again.
              var userEmail = GetAll().Where(e => e.EM_USERID == UserID);

              if (userEmail == null)
              {
                  return null;
              }

              if (userEmail.ToList().Count == 0)
              {
                  return null;
              }
              // Returns the first match lower-cased and trimmed, e.g. " ABC " becomes "abc".
              return Helpers.GetString(userEmail.FirstOrDefault().EM_ADDRESS).ToLower().Trim();
        }
        public string GetUserIDByEmail(string em)
        {
            // em is compared as given, without lower-casing or trimming it first, while the
            // returned user ID is normalised like GetEmailByUser.
            var userEmail = GetAll().Where(e => e.EM_ADDRESS == em);

            if (userEmail == null || userEmail.FirstOrDefault() == null)
            {
                return null;
            };
            return  Helpers.GetString(userEmail.FirstOrDefault().EM_USERID).ToLower().Trim();
            
        }

        /// <summary>
        /// Reads ED_EMAIL from the employee record through a read-only EmployeeRepository rather
        /// than from HR_EMAIL.
        /// </summary>
        public static string GetEmployeeEmailStatusAndDatesScreen(int empnbr)
        {
            using (EmployeeRepository myrepo = new EmployeeRepository(true))
            {
                return Helpers.GetString(myrepo.GetEmployeeById(empnbr).ED_EMAIL);
            }
        }

        public static string GetEmployeeEmailByUserOREmpnbr(string userid, string empnbr)
        {
            using (EmailRepository u3 = new EmailRepository(true))
            {
                u3.EmpNbr = empnbr;
                u3.UserID = userid;
                //find email from both userid and empnbr
                string email = u3.GetEmailByUser(userid);
               // Falls back to the employee-number path only when the user ID yields no address;
               // empnbr must then parse as an integer or int.Parse throws.
               if (Helpers.GetString(email) == "")
                {
                    email = u3.GetEmailByEmpNbr(int.Parse(empnbr));
                  
                }             
               return email;
             
            }
        }

        public string GetEmailByEmpNbr(int empnbr)
        {
            // Kept as a string in EmpNbr; the parameterless overload parses it back with int.Parse
            // inside the query.
            EmpNbr = Helpers.GetString(empnbr);
            return GetEmailByEmpNbr();
        }
        public string GetEmailByEmpNbr()
        {
            try
            {
                _u = new UsersRepository();

                // Picks the account that logged in most recently: rows for the employee are sorted
                // by LDATE descending and the first is used, so of two accounts last used on
                // different days the later one wins.
                var lastloggincuserid = from s in _u.GetAll()
                                        where s.EMPNBR.Value == int.Parse(EmpNbr)
                                        orderby s.LDATE descending
                                        select new
                                        {
                                            s.USERID
                                        };
                string userid = "";
                if (lastloggincuserid != null)
                {
                    userid = lastloggincuserid.FirstOrDefault().USERID;
                }
                var userEmail = GetAll().Where(e => e.EM_USERID == userid);

                if (userEmail == null)
                {
                    return null;
                }

                // Unlike GetEmailByUser, the address is returned exactly as stored.
                return userEmail.FirstOrDefault().EM_ADDRESS ;
            }
            catch (Exception)
            {
                // Any failure, such as no user row (reading USERID from a null result) or no email
                // row, surfaces as this single exception naming the employee number; the original
                // exception is not attached.
                throw new Exception("Failed to retrieve email address from<br/>info:HR email setup screen for empnbr:" + EmpNbr);

            }

        }

        public List<HR_EMAIL> GetEmails()
        {
            return GetAll().ToList<HR_EMAIL>();

        }
        /// <summary>
        /// Joins the user IDs from GetSupervisors() with "|" and drops the trailing separator, e.g.
        /// users A and B give "A|B"; no supervisors gives an empty string.
        /// </summary>
        public string GetSupervisorsUserID()
        {

            List<HR_EMAIL> dt = GetSupervisors();
            string s = "";
            foreach (HR_EMAIL d in dt)
            {
                s = s + d.EM_USERID + "|";
            }
            if (s.Length > 0) s = s.Remove(s.Length - 1, 1);
            return s;
        }
        //supervisor or equal to email
        public List<HR_EMAIL> GetSupervisors(int empnbr = 0, bool RAonly = false)
        {

            List<HR_EMAIL> dt = null;
            // super or RAissuer
            if (RAonly == false)
            {
                // Default path: every row with EM_IS_SUPER set, filtered in memory after loading
                // all emails; empnbr is not used here.
                var rt = from e in GetEmails().OrderBy(e => e.EM_USERNAME) 
                         where e.EM_IS_SUPER == true select e ;

                if (rt == null)
                    return null;
                dt = rt.ToList();
            }
            else
            {
                //extract all the supervisors for this emp
                string sql = "select jh_empnbr, JH_REPTAU, JH_REPTAU2, JH_REPTAU3,JH_REPTAu4 "
                + " from hr_job_history where jh_current <> 0 and jh_empnbr = " + empnbr;
                DBUtility db = new DBUtility();
                // Each current job-history row (jh_current nonzero) can name up to four reporting
                // authorities, JH_REPTAU to JH_REPTAU4.
                DataTable dtsup = db.ExecuteReader(sql);
                string ids = "";
                if (dtsup != null)
                { 
                    foreach (DataRow d in dtsup.Rows)
                    {
                        // Builds a comma-separated list of authority employee numbers, skipping
                        // blank values and values the Contains test finds already in the string.
                        if (!string.IsNullOrEmpty(Helpers.GetString(d["JH_REPTAU"])) && !ids.Contains(Helpers.GetString(d["JH_REPTAU"])))
                        {
                            ids += d["JH_REPTAU"]+",";
                        }
                        if (!string.IsNullOrEmpty(Helpers.GetString(d["JH_REPTAU2"])) && !ids.Contains(Helpers.GetString(d["JH_REPTAU2"])))
                        {
                            ids += d["JH_REPTAU2"] +",";
                        }
                        if (!string.IsNullOrEmpty(Helpers.GetString(d["JH_REPTAU3"])) && !ids.Contains(Helpers.GetString(d["JH_REPTAU3"])))
                        {
                            ids += d["JH_REPTAU3"] +",";
                        }
                        if (!string.IsNullOrEmpty(Helpers.GetString(d["JH_REPTAU4"])) && !ids.Contains(Helpers.GetString(d["JH_REPTAU4"])))
                        {
                            ids += d["JH_REPTAU4"]+",";
                        }
                    }
                    // When no authority is found, dt stays null and the method returns null below.
                    if (ids.Length > 0)
                    {
                        // Drops the final comma, e.g. "12,34," becomes "12,34", ready for the IN
                        // list.
                        ids = ids.Remove(ids.LastIndexOf(","), 1);
                        // Maps the authorities' employee numbers to user IDs through
                        // HR_SECURE_BASIC and returns their HR_EMAIL rows; ExecuteQuery fills
                        // HR_EMAIL by matching column names.
                        sql = "SELECT  HR_EMAIL.* FROM HR_EMAIL, HR_SECURE_BASIC WHERE EM_USERID = USERID AND EM_USERID IN("
                        + "SELECT userid FROM HR_SECURE_BASIC WHERE empnbr in (" + ids + " )) ORDER BY Username";

                        IEnumerable<HR_EMAIL> rt = _ctx.ExecuteQuery<HR_EMAIL>(sql);
                        if (rt == null)
                            return null;
                        dt = rt.ToList();
                    }
                }                
            }
            if (dt == null)
                return null;

            using (UsersRepository u = new UsersRepository())
            {
                foreach (HR_EMAIL e in dt)
                {
                    // Overwrites EM_USERNAME with the username from the users table, so the sort
                    // below uses current names for both branches.
                    e.EM_USERNAME = u.GetUser(e.EM_USERID).USERNAME;
                }
                dt = dt.ToList().OrderBy(e=>e.EM_USERNAME).ToList<HR_EMAIL>();

                return dt.ToList<HR_EMAIL>();
            }

        }
        /// <summary>
        /// Queues and submits the insert at once; 1 is returned whenever no exception is thrown.
        /// </summary>
        public int AddEmail(HR_EMAIL e)
        {
            InsertOnSubmit(e);
            SubmitChanges();
            return 1;
        }
        public int UpdateEmail(HR_EMAIL e)
        {
            try
            {
                // Attach plus Refresh with KeepCurrentValues loads the database values as
                // originals while keeping the caller's values, so SubmitChanges writes the
                // differences. If Attach fails because this context already tracks the entity,
                // GetOriginalEntityState is non-null, the error is ignored and the save still
                // runs; otherwise it is rethrown.
                _ctx.HR_EMAILs.Attach(e);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, e);
            }
            catch (Exception ex) { if (_ctx.HR_EMAILs.GetOriginalEntityState(e) == null) throw; }
            _ctx.SubmitChanges();
            return 1;
        }
        public int DeleteEmail(int id)
        {
            // The lookup and delete come from the base repository, and the delete is submitted
            // immediately.
            HR_EMAIL del = GetById(id);
            DeleteOnSubmit(del, false);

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
        /// Disposes _ctx only on the explicit Dispose path; from the finalizer only the flag is
        /// set, since other managed objects may already be finalized then, and errors while
        /// disposing the context are ignored.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposed)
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

            }
            disposed = true;

            // Note that this is not thread safe.
            // Another thread could start disposing the object
            // after the managed resources are disposed,
            // but before the disposed flag is set to true.
            // If thread safety is necessary, it must be
            // implemented by the client.

        }



        // Use C# destructor syntax for finalization code.
        // This destructor will run only if the Dispose method
        // does not get called.
        ~EmailRepository()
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
