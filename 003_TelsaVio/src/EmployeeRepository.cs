/*
 * Loads, changes and lists employee (HREMP) rows through a LINQ to SQL data context held in _ctx,
 * which every constructor sets, either by creating one, by taking one passed in, or by building
 * one from a connection string. Single-employee lookups all go through GetEmployee, which
 * GetEmployeeById and the GetById override route to. The list methods run raw SQL, and some fill
 * in display fields using JobRepository, EmailRepository and RequestRepository. GetMyEmployees and
 * GetEmployeeSubmittedToMeAndMyDepartmentSecurity start from a comma-separated employee number
 * list from UsersRepository and widen it with employees whose time-off requests name the login
 * user as supervisor. Disposing the repository disposes _ctx, including a context that was passed
 * in.
 */
#region

using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using BRADEZADataAccess;
using log4net;

#endregion

namespace TelsaVio
{
    /// <summary>
    /// Uses the base class's GetAll, InsertOnSubmit, DeleteOnSubmit and SubmitChanges alongside its
    /// own raw-SQL queries on _ctx.
    /// </summary>
    public class EmployeeRepository : Repository<HREMP>, IDisposable
    {
        /// <summary>
        /// Only the two constructors that take a context also pass it to the base class; the other
        /// constructors set it here alone.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        /// <summary>
        /// Backs Employee; filled by the constructors that take an employee number, and null when
        /// no row matches.
        /// </summary>
        private HREMP _emp;
        /// <summary>
        /// Set by the first Dispose call so that later calls do not dispose the context again.
        /// </summary>
        private bool disposed;
        private static ILog _log = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType);

        public INFOHRDBDataContext DBContextEmp
        {
            get
            {
                // Every constructor already sets _ctx, so a new context is created here only after
                // SetContext(null).
                if (_ctx == null) _ctx = INFOHRDBDataContext.CreateContext();
                return _ctx;
            }
        }

        public EmployeeRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public EmployeeRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            // With object tracking off, loaded entities are not change-tracked and SubmitChanges
            // on this context fails, so this instance is only for reads.
            if (readonlydb) _ctx.ObjectTrackingEnabled = false;
        }

        public EmployeeRepository(INFOHRDBDataContext ctx) : base(ctx)
        {
            SetContext(ctx);
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        public EmployeeRepository(INFOHRDBDataContext ctx, int empnbr) : base(ctx)
        {
            _ctx = ctx;
            // Serial and userid are passed as empty strings because GetEmployee does not use them.
            Employee = GetEmployee("", "", empnbr);
        }

        public EmployeeRepository(int empnbr)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            Employee = GetEmployee("", "", empnbr);
        }

        public EmployeeRepository(int empnbr, bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb) _ctx.ObjectTrackingEnabled = false;
            Employee = GetEmployee("", "", empnbr);
        }

        public EmployeeRepository(int empnbr, bool readonlydb, bool useConfig)
        {
            // Uses GetContext rather than CreateContext, and stores the number as text in EmpNbr
            // instead of loading Employee.
            _ctx = INFOHRDBDataContext.GetContext();
            if (readonlydb) _ctx.ObjectTrackingEnabled = false;
            EmpNbr = empnbr.ToString();
        }

        public HREMP Employee
        {
            get { return _emp; }
            set { _emp = value; }
        }

        public EmployeeRepository(string connection)
        {
            _ctx = new INFOHRDBDataContext(connection);
        }

        public bool CheckEmployee(int rid)
        {
            // True when the lookup by ED_EMPNBR finds a row.
            HREMP emp = GetById(rid);
            if (emp == null) return false;
            return true;
        }

        public HREMP GetEmployee(string serial, string userid, int empnbr)
        {
            // Serial and userid are ignored; the filter is only on ED_EMPNBR.
            IQueryable<HREMP> query = from e in GetAll() where (e.ED_EMPNBR == empnbr) select e;

            if (query == null) return null;
            // Returns null when no row matches and throws if two rows share the number.
            return query.SingleOrDefault();
        }

        public HREMP GetEmployeeById(int empnbr)
        {
            return GetEmployee("", "", empnbr);
        }

        #region Overrides of Repository<HREMP>

        public override HREMP GetById(int id)
        {
            return GetEmployeeById(id);
        }

        #endregion

        /// <summary>
        /// Loads one employee and overwrites several fields on that entity with display text:
        /// department code becomes name, location code becomes description, email is merged, and
        /// phone numbers are reformatted. Returns null if the employee does not exist.
        /// </summary>
        public HREMP GetEmployeeBetterDetails(int empnbr, string userid)
        {
            DBUtility dBUtility = new DBUtility();
            HREMP emp = GetEmployeeById(empnbr);
            if (emp == null) return null;

            // Set from whether the employee number is in the user's department security list.
            emp.IsMyEmployee = IsInMyDepartmentSecurity(userid, empnbr);
            using (JobRepository repository = new JobRepository(true))
            {
                // Quotes are doubled before the code is put into the SQL; if no department
                // matches, the scalar is null and Convert.ToString gives an empty string.
                emp.ED_DEPTNO = Convert.ToString(dBUtility.ExecuteScalar("SELECT dbo.InitCap(DF_NAME) as DF_NAME FROM HRDEPT WHERE DF_NBR = '" + (emp.ED_DEPTNO ?? "").Replace("'", "''") + "'"));
                emp.REASON_DESC = repository.GetEmployeeLatestCurrentJobDesc(empnbr);
                emp.ED_LOC = DBContextEmp.GetCodeDesc(emp.ED_LOC, emp.ED_LOC_TABL).ToTitleCase();

                string email;
                using (EmailRepository emailrep = new EmailRepository(true))
                {
                    email = emailrep.GetEmailByEmpNbr(empnbr);
                }

                // When the email from EmailRepository differs from the stored one, it is appended
                // after an HTML line break, e.g. "a@x" and "b@x" become "a@x<br/>b@x". When
                // nothing is stored, the repository value is used alone.
                if (emp.ED_EMAIL.GetString() != email)
                {
                    if (emp.ED_EMAIL.GetString() != "") emp.ED_EMAIL = emp.ED_EMAIL + "<br/>" + email;
                    else emp.ED_EMAIL = email;
                }
                if (emp.ED_PHONE.GetString() != "")
                {
                    // Strips spaces, brackets, dashes and dots. Only a 10-digit result is
                    // reformatted, e.g. "123.456.7890" becomes "(123) 456 - 7890". Any other
                    // result is left as the stripped text.
                    emp.ED_PHONE = emp.ED_PHONE.Replace(" ", "").Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "");
                    if (emp.ED_PHONE.IsNumeric() && emp.ED_PHONE.Trim().Length == 10)
                    {
                        emp.ED_PHONE = double.Parse(emp.ED_PHONE.Trim()).ToString("(###) ### - ####");
                    }
                }
                if (emp.ED_CELLPHONE.GetString() != "")
                {
                    emp.ED_CELLPHONE = emp.ED_CELLPHONE.Replace(" ", "").Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "");
                    if (emp.ED_CELLPHONE.IsNumeric() && emp.ED_CELLPHONE.Trim().Length == 10)
                    {
                        emp.ED_CELLPHONE = double.Parse(emp.ED_CELLPHONE.Trim()).ToString("(###) ### - ####");
                    }
                }
                if (emp.ED_BUSNBR.GetString() != "")
                {
                    // Here 10 to 16 digits are formatted, and anything past ten becomes an
                    // extension. For example, "123 456 7890 12" becomes "123456789012" (12 digits)
                    // and then "(123) 456 - 7890 x12". Other lengths stay stripped.
                    emp.ED_BUSNBR = emp.ED_BUSNBR.Replace(" ", "").Replace("(", "").Replace(")", "").Replace("-", "").Replace(".", "").Trim();
                    if (emp.ED_BUSNBR.IsNumeric())
                    {
                        if (emp.ED_BUSNBR.Length == 10) emp.ED_BUSNBR = double.Parse(emp.ED_BUSNBR).ToString("(###) ### - ####");
                        else if (emp.ED_BUSNBR.Length == 11) emp.ED_BUSNBR = double.Parse(emp.ED_BUSNBR).ToString("(###) ### - #### x#");
                        else if (emp.ED_BUSNBR.Length == 12) emp.ED_BUSNBR = double.Parse(emp.ED_BUSNBR).ToString("(###) ### - #### x##");
                        else if (emp.ED_BUSNBR.Length == 13) emp.ED_BUSNBR = double.Parse(emp.ED_BUSNBR).ToString("(###) ### - #### x###");
                        else if (emp.ED_BUSNBR.Length == 14) emp.ED_BUSNBR = double.Parse(emp.ED_BUSNBR).ToString("(###) ### - #### x####");
                        else if (emp.ED_BUSNBR.Length == 15) emp.ED_BUSNBR = double.Parse(emp.ED_BUSNBR).ToString("(###) ### - #### x#####");
                        else if (emp.ED_BUSNBR.Length == 16) emp.ED_BUSNBR = double.Parse(emp.ED_BUSNBR).ToString("(###) ### - #### x######");
                    }
                }
            }

            return emp;
        }




        public int[] GetEmployeeNumbers()
        {
            // The "1=1" condition returns every employee, ordered by surname.
            List<HREMP> emp = GetEmployees("", "", "1=1");
            int i = 0;
            if (emp == null) return null;
            // Returns null rather than an empty array when there are no employees.
            if (emp.Count == 0) return null;

            int[] empnbrs = new int[emp.Count];
            foreach (HREMP e in emp)
            {
                empnbrs[i] = e.ED_EMPNBR;
                i++;
            }

            return empnbrs;
        }

        public List<HREMP> GetEmployeeWithFlexTime()
        {
            // Keeps employees with at least one HR_ATTENDANCE row whose AD_REASON starts with
            // "FX", joined through a per-employee count.
            string sql = "SELECT * FROM HREMP,(SELECT AD_EMPNBR, COUNT(AD_REASON) FLXCTR FROM HR_ATTENDANCE WHERE LEFT(AD_REASON,2) ='FX' GROUP BY AD_EMPNBR)  TMP WHERE TMP.AD_EMPNBR = HREMP.ED_EMPNBR AND TMP.FLXCTR > 0";

            IEnumerable<HREMP> user = _ctx.ExecuteQuery<HREMP>(sql);
            if (user == null) return null;
            return user.ToList();
        }

        public List<HREMP> GetEmployees(string serial, string userid, string where)
        {
            // The where argument is inserted as raw SQL, so callers pass a complete condition such
            // as "1=1"; serial and userid are not used.
            string sql = "SELECT * FROM HREMP WHERE " + where + " order by ED_SURNAME";

            IEnumerable<HREMP> user = _ctx.ExecuteQuery<HREMP>(sql);
            if (user == null) return null;
            return user.ToList();
        }

        public List<HREMP> GetNonLoaEmployees()
        {
            // The employee's ED_EMP code is looked up in HRTABL entries named 'EDEM'. Codes whose
            // TB_USR3 is 0 or NULL count here, while GetLOAEmployees takes TB_USR3 = 1, so codes
            // with any other value appear in neither list.
            string sql =
                "SELECT * FROM HREMP WHERE ED_EMP IN (SELECT TB_KEY FROM HRTABL WHERE TB_NAME = 'EDEM' AND (TB_USR3 = 0 OR TB_USR3 IS NULL)) order by ED_SURNAME";

            IEnumerable<HREMP> user = _ctx.ExecuteQuery<HREMP>(sql);
            if (user == null) return null;
            return user.ToList();
        }

        public List<HREMP> GetLOAEmployees()
        {
            string sql =
                "SELECT * FROM HREMP WHERE ED_EMP IN (SELECT TB_KEY FROM HRTABL WHERE TB_NAME = 'EDEM' AND TB_USR3 = 1) order by ED_SURNAME";

            IEnumerable<HREMP> user = _ctx.ExecuteQuery<HREMP>(sql);
            if (user == null) return null;
            return user.ToList();
        }

        public string[] GetEmployeeVacationYear(int empnbr)
        {
            HREMP e = GetEmployeeById(empnbr);
            // Always two entries: index 0 from ED_EFDATE and index 1 from ED_ETDATE. An entry
            // stays null when the employee is missing or that date is unset.
            string[] dates = new string[2];
            if (e != null)
            {
                if (e.ED_EFDATE.HasValue) dates[0] = e.ED_EFDATE.Value.UniversalDate();
                if (e.ED_ETDATE.HasValue) dates[1] = e.ED_ETDATE.Value.UniversalDate();
            }

            return dates;
        }

        public int AddEmployee(HREMP emp)
        {
            InsertOnSubmit(emp);
            SubmitChanges();
            // Always returns 1; failures surface as exceptions from SubmitChanges.
            return 1;
        }

        public int UpdateEmployee(HREMP emp)
        {
            try
            {
                // Attaching a detached entity and then refreshing with KeepCurrentValues loads the
                // database values as originals, so only the changed columns are written.
                _ctx.HREMPs.Attach(emp);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, emp);
            }
            catch (Exception)
            {
                // If Attach or Refresh throws but the context already tracks this entity, the
                // error is swallowed and the tracked entity is submitted; otherwise the exception
                // is rethrown.
                if (_ctx.HREMPs.GetOriginalEntityState(emp) == null) throw;
            }
            // Submits on _ctx directly, not through the base class.
            _ctx.SubmitChanges();
            return 1;
        }

        public int DeleteEmployee(int empnbr)
        {
            HREMP emp = GetEmployee("", "", empnbr);
            // Loads the row through this repository first, so the entity passed for deletion is
            // one the context tracks.
            DeleteOnSubmit(emp, false);
            SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Builds a comma-joined ED_EMPNBR list for employees matching the raw condition in dpstr,
        /// e.g. "12,34". With no matches it returns an empty string.
        /// </summary>
        public string GetEmployeeEmpnbrList(string u, string dpstr)
        {
            List<HREMP> emps = GetEmployees(Serial, u, dpstr);
            string EmpNbrList = "";
            foreach (HREMP emp in emps)
            {
                EmpNbrList = EmpNbrList + emp.ED_EMPNBR + ",";
            }
            // Removes the trailing comma left by the loop.
            if (EmpNbrList.Length > 1)
                EmpNbrList = EmpNbrList.Remove(EmpNbrList.Length - 1, 1);
            return EmpNbrList;
        }

        public static bool IsInMyDepartmentSecurity(string userid, int empnbr)
        {
            string empnbrs = UsersRepository.GetEmployeeNumberInMyDepartmentSecurity(userid);
            // Each entry is trimmed of spaces and single quotes before comparing, so "'12', '34'"
            // matches employee 34.
            if (empnbrs.Split(',').Any(s => s.Trim().Trim('\'') == empnbr.ToString())) return true;

            return false;
        }

        /// <summary>
        /// Requires a non-empty LoginUserEmail and throws otherwise. Appends the distinct employee
        /// numbers from undeleted requests addressed to loginEmpnbr or LoginUserEmail, skipping
        /// those already in deptemps. For example, deptemps "1,2" plus found employee 5 gives
        /// "1,2,5".
        /// </summary>
        public static string GetEmployeeSubmittedToMeAndMyDepartmentSecurity(string userid, int loginEmpnbr, string LoginUserEmail, string deptemps, string status = "SUBMITTED")
        {
            // The default "SUBMITTED" selects pending states, including an empty status. Any other
            // value also includes approved requests.
            if (status == "SUBMITTED") status = "'SUBMITTED','RESUBMITTED','REJECTED','APP/FWD',''";
            else status = "'APPROVED','SUBMITTED','RESUBMITTED','REJECTED','APP/FWD',''";
            string sql = "";
            string empnbrs = "";
            if (LoginUserEmail == "")
                throw new Exception("Login User's email address is requried for this function call");
            DBUtility d = new DBUtility();
            sql = "SELECT DISTINCT VT_EMPNBR FROM HR_VACTIMEOFF_REQ WHERE (VT_DELFLAG IS NULL OR VT_DELFLAG = 0) AND (VT_SUPER = " + loginEmpnbr + " OR VT_SUPEREMAIL='" + (LoginUserEmail ?? "").Replace("'", "''") + "') AND VT_REQID IS NOT NULL";
            sql += " AND VT_APPROVED IN (" + status + ")";
            // Only added when deptemps is non-empty, because an empty NOT IN() list is invalid
            // SQL.
            if (deptemps.GetString() != "") sql += " AND VT_EMPNBR NOT IN(" + deptemps + ")";
            var reader = d.ExecuteReader(sql);
            foreach (System.Data.DataRow row in reader.Rows)
            {
                empnbrs = empnbrs + "," + row["VT_EMPNBR"].ToString();
            }
            _log.Debug("employees submitted to me: " + empnbrs);
            // Each found number was added with a leading comma, which is kept when appending to
            // deptemps and trimmed when the result is the found list alone.
            if (deptemps.GetString() == "") deptemps = empnbrs.TrimStart(',').Trim();
            else deptemps += empnbrs;
            return deptemps;
        }

        /// <summary>
        /// Gets employees
        /// </summary>
        /// <param name="userid">userid for MyDepartmentSecurity</param>
        /// <param name="withRequestOnly">get employees only whether they have some request sumitted</param>
        /// <param name="isSuper">called from super or not</param>
        public List<HREMP> GetMyEmployees(string userid, bool withRequestOnly = false, bool isSuper = false, bool showSubmittedToMe = false,  int loginEmpnbr = 0, string LoginUserEmail = "")
        {
            // The starting list is a comma-separated string used directly inside SQL IN clauses
            // below.
            string empnbrs = UsersRepository.GetEmployeeNumberInMyDepartmentSecurity(userid);

            string sql = "";
            string empnbrs2 = "";
            // Merges in the same way as GetEmployeeSubmittedToMeAndMyDepartmentSecurity but always
            // uses the pending statuses. Empnbrs2 keeps only the added numbers so they can be
            // marked later.
            if (showSubmittedToMe)
            {
                if (LoginUserEmail == "")
                    throw new Exception("Login User's email address is requried for this function call");
                DBUtility d = new DBUtility();
                sql = "SELECT DISTINCT VT_EMPNBR FROM HR_VACTIMEOFF_REQ WHERE (VT_DELFLAG IS NULL OR VT_DELFLAG = 0) AND (VT_SUPER = " + loginEmpnbr + " OR VT_SUPEREMAIL='" + (LoginUserEmail ?? "").Replace("'", "''") + "') AND VT_REQID IS NOT NULL";
                sql += " AND VT_APPROVED IN ('SUBMITTED','RESUBMITTED','REJECTED','APP/FWD','')";
                if (empnbrs.GetString() != "") sql += " AND VT_EMPNBR NOT IN(" + empnbrs + ")";
                var reader = d.ExecuteReader(sql);
                foreach (System.Data.DataRow row in reader.Rows)
                {
                    empnbrs2 = empnbrs2 + "," + row["VT_EMPNBR"].ToString();
                }
                if (empnbrs.GetString() == "") empnbrs = empnbrs2.TrimStart(',').Trim();
                else empnbrs += empnbrs2;
                _log.Info("Employees not my department security but submitted to me: " + empnbrs2);
            }
            // Returns an empty list, not null, when there are no numbers, which avoids an empty
            // IN() clause.
            if (empnbrs.GetString() == "") return new List<HREMP>();
            // Adds computed columns named ED_DEPTNO and ED_DIV that hold the title-cased
            // department and division names.
            sql = "SELECT *,dbo.InitCap((select DF_NAME from HRDEPT where DF_NBR = ED_DEPTNO)) as ED_DEPTNO, " +
                  "(SELECT dbo.InitCap(Division_Name) FROM HR_DIVISION WHERE DIV=ED_DIV) AS ED_DIV " +
                  "FROM HREMP WHERE ED_EMPNBR IN(" + empnbrs + ") order by ED_SURNAME";

            IEnumerable<HREMP> user = _ctx.ExecuteQuery<HREMP>(sql);
            if (user == null) return null;
            List<HREMP> emplist = user.ToList();

            using (RequestRepository rrep = new RequestRepository(true))
            {
                using (JobRepository jp = new JobRepository(true))
                {
                    foreach (HREMP em in emplist)
                    {
                        // Employees added only through requests submitted to the login user get
                        // IsMyEmployee false; both branches compute SumOf the same way.
                        if (!empnbrs2.Split(',').Contains(em.ED_EMPNBR.ToString()))
                        {
                            em.SumOf = rrep.GetAllEmployeeSubmittedRequestCount(em.ED_EMPNBR, "SUBMITTED", isSuper, userid, loginEmpnbr, LoginUserEmail);
                            em.IsMyEmployee = true;
                        }
                        else
                        {
                            em.SumOf = rrep.GetAllEmployeeSubmittedRequestCount(em.ED_EMPNBR, "SUBMITTED", isSuper, userid, loginEmpnbr, LoginUserEmail);
                            em.IsMyEmployee = false;
                        }


                        // Each employee costs separate queries for the request count and the job
                        // description.
                        em.REASON_DESC = jp.GetEmployeeLatestCurrentJobDesc(em.ED_EMPNBR);
                    }
                }
            }
            if (withRequestOnly)
            {
                // Filtering happens after the counts are computed, leaving employees with at least
                // one submitted request.
                emplist = emplist.Where(em => em.SumOf > 0).ToList();
            }
            return emplist;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The context is disposed only on an explicit Dispose call, not from the finalizer, and
        /// only the first time.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposed)
            {
                if (disposing)
                {
                    _ctx.Dispose();
                }
            }
            disposed = true;
        }

        ~EmployeeRepository()
        {
            // Passes false so the finalizer does not touch the managed context.
            Dispose(false);
        }

    }
}
