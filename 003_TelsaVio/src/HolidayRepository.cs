/*
 * Reads and writes HR_HOLIDAY rows and answers whether a given day is a holiday for an employee.
 * Holiday lists come from raw SQL on _ctx. The SQL keeps the holidays whose HL_STATE matches the
 * employee's ED_PROV, read through EmployeeRepository, plus those with no state. The instance
 * IsHoliday overloads cache the loaded list in Holidays, and one of them also in the web session,
 * so later calls reuse it; the static helpers build short-lived read-only repositories instead.
 * Add, update and delete submit only when Commit is true, and Dispose releases _ctx.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using BRADEZADataAccess;
using System.Web.UI;
using System.Collections;
using System.Data.Linq;

namespace TelsaVio
{
    public class HolidayRepository : Repository<HR_HOLIDAY>, IDisposable
    {
        /// <summary>
        /// Context used by UpdateHoliday, the SQL holiday queries and Dispose, while GetById,
        /// GetAll, InsertOnSubmit and DeleteOnSubmit go through the base repository.
        /// </summary>
        INFOHRDBDataContext _ctx = null; 
        public HolidayRepository() : base()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        /// <summary>
        /// With readonlydb true, object tracking is switched off right after creation, before any
        /// query, as LINQ to SQL requires; such a context cannot submit changes, so this form suits
        /// lookups only.
        /// </summary>
        public HolidayRepository(bool readonlydb)
            : base()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }

        /// <summary>
        /// The caller's context goes both to the base repository and to _ctx, so both sides work in
        /// one unit of work; Dispose still disposes it.
        /// </summary>
        public HolidayRepository(INFOHRDBDataContext ctx) : base(ctx)
        {
            this.SetContext(ctx);
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        /// <summary>
        /// EmpNbr must parse as an int for the parameterless GetEmployeeHolidays and AsString, and
        /// Commit decides whether Add, Update and Delete submit at once.
        /// </summary>
        public HolidayRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c)
            : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        public HolidayRepository(string serial, string empnbr, string loginempnbr, string userid, bool c) 
            : base()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        public HR_HOLIDAY GetHoliday(int id)
        {
            return GetById(id);
        }

        public List<HR_HOLIDAY> GetHolidays()
        {
            return GetAll().ToList(); 
        }

        /// <summary>
        /// Uses a read-only repository disposed on return and the session-aware overload with its
        /// default, so a web session must exist.
        /// </summary>
        public static bool IsStatHoliday(int empnbr, DateTime d1)
        {
            using (HolidayRepository hrp = new HolidayRepository(true))
            {
                return hrp.IsHoliday(d1, empnbr, null); 
            }
        }
        
        /// <summary>
        /// With Commit false the insert stays pending until the context is submitted elsewhere; the
        /// return value is 1 in both cases.
        /// </summary>
        public int AddHoliday(HR_HOLIDAY h)
        {
            InsertOnSubmit(h);
            if (Commit)
                SubmitChanges();
            return 1;
        }

        public int UpdateHoliday(HR_HOLIDAY h)
        {
            try
            {
                // Attach makes the detached entity tracked, and Refresh with KeepCurrentValues
                // loads its database values as originals while keeping the caller's edits, so
                // SubmitChanges sees the differences as an update.
                _ctx.HR_HOLIDAYs.Attach(h);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, h);
            }
            catch (Exception)
            { 
                // Attach throws when this context already tracks the entity; then
                // GetOriginalEntityState is non-null and the tracked entity is submitted as is,
                // while any other failure is rethrown.
                if (_ctx.HR_HOLIDAYs.GetOriginalEntityState(h) == null) throw;
            }
            if (Commit)
                _ctx.SubmitChanges();
            return 1;
        }

        public int DeleteHoliday(int id)
        {
            HR_HOLIDAY holiday = GetById(id);
            // The row is loaded first because DeleteOnSubmit takes an entity; with Commit false
            // the delete stays pending.
            DeleteOnSubmit(holiday, false);
            if (Commit)
                SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Per-instance cache filled on the first lookup; once set it takes precedence over any
        /// hldys argument and over the empnbr passed to IsHoliday.
        /// </summary>
        List<HR_HOLIDAY> Holidays;

        /// <summary>
        /// Resolves the list in order: cached Holidays, then the argument, then
        /// GetEmployeeHolidays() for EmpNbr, which is then cached.
        /// </summary>
        public bool IsHoliday(DateTime d1, List<HR_HOLIDAY> hldys = null)
        {
            if (Holidays != null)
                hldys = Holidays; 
            if (hldys == null)
            {
                hldys = GetEmployeeHolidays(); 
                Holidays = hldys; 
            }
            foreach (HR_HOLIDAY h in hldys)
            {
                if (h.HL_DATE.HasValue)
                {
                    // Only the date part is compared, so a holiday stored with any time of day
                    // matches every time on that day; entries without HL_DATE never match.
                    if (h.HL_DATE.Value.Date == d1.Date)
                        return true; 
                }
            }
            return false; 
        }

        /// <summary>
        /// Same lookup for empnbr, with the web session as a second cache under "Holidays" plus the
        /// number, for example "Holidays42" for employee 42; with loadfromSession true,
        /// HttpContext.Current and its session must exist.
        /// </summary>
        public bool IsHoliday(DateTime d1, int empnbr, List<HR_HOLIDAY> hldys = null, bool loadfromSession = true)
        {
            if (Holidays != null)
                hldys = Holidays;
            if (hldys == null)
            {
                if (loadfromSession)
                    hldys = (List<HR_HOLIDAY>)HttpContext.Current.Session["Holidays" + empnbr];
                if (hldys == null)
                {
                    hldys = GetEmployeeHolidays(empnbr);
                    Holidays = hldys;
                    // Storing the list in the session lets later requests in the same session skip
                    // the query; with loadfromSession false only the instance cache is filled.
                    if (loadfromSession)
                        HttpContext.Current.Session["Holidays" + empnbr] = hldys; 
                }
            }
            foreach (HR_HOLIDAY h in hldys)
            {
                if (h.HL_DATE.HasValue)
                {
                    if (h.HL_DATE.Value.Date == d1.Date)
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Uses the caller's context and runs the query on every call, with no caching in Holidays
        /// or the session.
        /// </summary>
        public static bool IsHoliday(INFOHRDBDataContext ctx, int empnbr, DateTime d)
        {
            List<HR_HOLIDAY> hldys = GetEmployeeHolidays(ctx, empnbr);
            foreach (HR_HOLIDAY h in hldys)
            {
                if (h.HL_DATE.HasValue)
                {
                    if (h.HL_DATE.Value.Date == d.Date)
                        return true;
                }
            }
            return false;
        }

        public static string AsString(List<HR_HOLIDAY> hldys)
        {
            string tmp = "";
            foreach (HR_HOLIDAY h in hldys)
            {
                // An entry with no date is skipped. Dates use the current culture's short format,
                // and each is followed by a comma.
                if (h.HL_DATE.HasValue) tmp += h.HL_DATE.Value.ToString("d") + ",";
            }
            return tmp; 
        }

        /// <summary>
        /// Gets Holidays for province of employee plus generic holidays not assigned to a province  
        /// </summary>
        public string AsString()
        {
            EmployeeRepository empr = new EmployeeRepository(int.Parse(EmpNbr), true);
            string sql = "SELECT * FROM HR_HOLIDAY WHERE 1=1 ";
            string prov = empr.Employee.ED_PROV;
            // When ED_PROV is empty no filter is added and every holiday row is returned.
            if (prov != "")
                sql += " AND (HL_STATE = {0} OR HL_STATE is null OR  len(HL_STATE) = 0) ";
            // ExecuteQuery sends the {0} placeholder as a SQL parameter rather than pasting prov
            // into the text.
            IEnumerable<HR_HOLIDAY> query = _ctx.ExecuteQuery<HR_HOLIDAY>(sql, prov);
            if (query == null)
            {
                return null;
            }
            return AsString(query.ToList());
        }

        /// <summary>
        /// The list is materialized with ToList before the read-only repository is disposed, so it
        /// stays usable afterwards.
        /// </summary>
        public static List<HR_HOLIDAY> GetEmpHolidays(int empnbr)
        {
            using (HolidayRepository hrp = new HolidayRepository(true))
            {
                hrp.EmpNbr = empnbr.ToString();
                return hrp.GetEmployeeHolidays(empnbr);
            }
        }

        public List<HR_HOLIDAY> GetEmployeeHolidays(int empnbr)
        {
            string prov = "";
            // The employee repository is disposed as soon as the province is read, before the
            // holiday query runs.
            using (EmployeeRepository empr = new EmployeeRepository(empnbr, true))
            {
                prov = empr.Employee.ED_PROV;
            }
            {
                string sql = "SELECT * FROM HR_HOLIDAY WHERE 1=1 ";
                // A null ED_PROV also adds the filter, and HL_STATE = NULL matches no row in SQL,
                // so only holidays with no state come back in that case.
                if (prov != "")
                    sql += " AND (HL_STATE = {0} OR HL_STATE is null OR  len(HL_STATE) = 0) ";
                IEnumerable<HR_HOLIDAY> query = _ctx.ExecuteQuery<HR_HOLIDAY>(sql, prov);
                if (query == null)
                {
                    return null;
                }
                return query.ToList();
            }
        }

        /// <summary>
        /// Static form that reads the employee and the holidays through the caller's context and
        /// leaves its disposal to the caller.
        /// </summary>
        public static List<HR_HOLIDAY> GetEmployeeHolidays(INFOHRDBDataContext ctx, int empnbr)
        {
            string prov = "";
            EmployeeRepository empr = new EmployeeRepository(ctx, empnbr);
            prov = empr.Employee.ED_PROV;
            string sql = "SELECT * FROM HR_HOLIDAY WHERE 1=1 ";
            if (prov != "")
                sql += " AND (HL_STATE = {0} OR HL_STATE is null OR  len(HL_STATE) = 0) ";
            IEnumerable<HR_HOLIDAY> query = ctx.ExecuteQuery<HR_HOLIDAY>(sql, prov);
            if (query == null)
            {
                return null;
            }
            return query.ToList();
        }

        public List<HR_HOLIDAY> GetEmployeeHolidays()
        {
            // The employee comes from EmpNbr, so int.Parse throws when EmpNbr is null or not
            // numeric.
            EmployeeRepository empr = new EmployeeRepository(int.Parse(EmpNbr), true);

            string sql = "SELECT * FROM HR_HOLIDAY WHERE 1=1 ";
            string prov = empr.Employee.ED_PROV;
            if (prov != "")
                sql += " AND (HL_STATE = {0} OR HL_STATE is null OR  len(HL_STATE) = 0) ";
            IEnumerable<HR_HOLIDAY> query = _ctx.ExecuteQuery<HR_HOLIDAY>(sql, prov);
            if (query == null)
            {
                return null;
            }
            return query.ToList();
        }
        #region IDisposable members

        /// <summary>
        /// The finalizer passes false, so it never touches _ctx, which may already have been
        /// finalized itself.
        /// </summary>
        ~HolidayRepository()
        {
            Dispose(false);

        }



        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }



        /// <summary>
        /// The disposed flag makes repeated calls harmless, and exceptions from disposing the
        /// context are swallowed.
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


        private IntPtr handle;
        private bool disposed = false;

        #endregion

    }

}
