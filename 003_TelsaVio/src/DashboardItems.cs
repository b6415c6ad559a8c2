/*
 * Computes dashboard widget values for one employee or supervisor. A widget is an item code.
 * GetResult first looks for an override of that code for the current serial, then falls back to
 * the base dashboard item. It runs the formula either as a stored procedure with the parameters
 * from StoredProcedureParams or as a scalar query after ScanSQL. The Get...Widgets methods choose
 * codes from the visibility rules in DashBoardRulesRepository or from all base items, and add each
 * result to one shared Hashtable. Only the parameterized constructors create the repositories
 * these methods depend on.
 */
using System;
using System.Linq;
using BRADEZADataAccess;
using System.Data;
using System.Data.Common;
using System.Data.Linq;
using System.Collections;
using System.Collections.Generic;


namespace TelsaVio
{
    public class DashboardItems : IDisposable
    {
        #region Parameter Properties
        public string Serial { get; set; }
        /// <summary>
        /// Held as ints but passed to the repositories as strings through ToString.
        /// </summary>
        public int Empnbr { get; set; }
        public string UserID { get; set; }
        public int LoginEmpnbr { get; set; }
        public string DepartmentSecurity { get; set; }
        public bool IsManager { get; set; }
        #endregion

        #region Initialization
        IntPtr handle;
        bool disposed;

        /// <summary>
        /// Supplies the lists of visible item codes, built with the caller's deptsec and manager
        /// flag.
        /// </summary>
        DashBoardRulesRepository _dbrr;
        DashItemRepository _dash;
        string _depstr;
        DBUtility _db;
        /// <summary>
        /// Shared by every Get...Widgets method and never cleared. Hashtable.Add throws
        /// ArgumentException on an existing key, so calling one of those methods twice, or two
        /// whose codes overlap, on the same instance fails.
        /// </summary>
        Hashtable _widgets;
        INFOHRDBDataContext _ctx;
       
        #endregion

        #region Database access resource
        /// <summary>
        /// Hold the last item read by GetResult and are overwritten on each call.
        /// </summary>
        HR_DASHBOARD_ITEM _ditem;
        HR_DASHITEM_OVERRIDE _dashOverride;
        DashItemsOverrideRepository _dashOverrideR;
        EmployeeRepository empr;
        DataTable _tmp;
        /// <summary>
        /// Reused by StoredProcedureParams, which clears and refills it on each read.
        /// </summary>
        Hashtable _params;
        ArrayList _visibleItems;
        #endregion

        public bool IsDaily { get; set; }

        /// <summary>
        /// Creates only the context and collections. _dash, _dbrr and _dashOverrideR stay null, so
        /// on an instance built this way GetResult, GetWidgetLabel and the widget methods throw
        /// NullReferenceException.
        /// </summary>
        public DashboardItems()
        {
            _ctx = new INFOHRDBDataContext();
            _widgets = new Hashtable();
            _params = new Hashtable();
            _visibleItems = new ArrayList();
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }


        /// <summary>
        /// Keeps the caller's context in _ctx. The three repositories created in InitializeObject
        /// each make their own context instead of sharing this one.
        /// </summary>
        public DashboardItems(INFOHRDBDataContext ctx, int empnbr, string userid, string serial, int loginEmpnbr, string deptsec, bool mgr, bool ishrly)
            
        {
            _ctx = ctx;
            this.InitializeObject(empnbr, userid, serial, loginEmpnbr, deptsec, mgr, ishrly);
        }

        private void InitializeObject(int empnbr, string userid, string serial, int loginEmpnbr, string deptsec, bool mgr, bool ishrly)
        {
            this.Serial = serial;
            this.UserID = userid;
            this.Empnbr = empnbr;
            this.LoginEmpnbr = loginEmpnbr;
            _widgets = new Hashtable();
            _dash = new DashItemRepository(serial, userid, empnbr.ToString(), this.LoginEmpnbr.ToString(), deptsec, mgr);
            _dbrr = new DashBoardRulesRepository(serial, empnbr.ToString(), this.LoginEmpnbr.ToString(), userid, true, deptsec, mgr);
            _dashOverrideR = new DashItemsOverrideRepository(serial, userid, empnbr.ToString(), loginEmpnbr.ToString());
            _params = new Hashtable();
            // A manager's @deptsec is the caller's filter. Anyone else gets the fixed text
            // ED_EMPNBR = 0, while the repositories still receive the original deptsec.
            if (mgr == true)
            {
                this.empr = new EmployeeRepository(this.Empnbr);
                this.DepartmentSecurity = deptsec;
            }
            else
            {
                this.DepartmentSecurity = "ED_EMPNBR = 0";
            }
            this.IsManager = mgr;
            _visibleItems = new ArrayList();
            this.IsDaily = ishrly;
        }

        /// <summary>
        /// Same setup as InitializeObject but with a context from CreateContext; ds takes the role
        /// of deptsec.
        /// </summary>
        public DashboardItems(int empnbr, string userid, string serial, int loginEmpnbr, string ds, bool mgr, bool ishrly)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            this.Serial = serial;
            this.UserID = userid;
            this.Empnbr = empnbr;
            this.LoginEmpnbr = loginEmpnbr;
            if (mgr == true)
            {
                this.empr = new EmployeeRepository(this.Empnbr);
                this.DepartmentSecurity = ds;
            }
            else
            {
                this.DepartmentSecurity = "ED_EMPNBR = 0";
            }
            _widgets = new Hashtable();
            _dash = new DashItemRepository(serial, userid, empnbr.ToString(), this.LoginEmpnbr.ToString(), ds, mgr);
            _dashOverrideR = new DashItemsOverrideRepository(serial, userid, empnbr.ToString(), loginEmpnbr.ToString());
            _dbrr = new DashBoardRulesRepository(serial, empnbr.ToString(), this.LoginEmpnbr.ToString(), userid, true, ds, mgr);
            _params = new Hashtable();
            _visibleItems = new ArrayList();
            this.IsDaily = ishrly;
        }

        /// <summary>
        /// Reads the name from base items only, not overrides; null when no item has that code.
        /// </summary>
        public string GetWidgetLabel(string key)
        {
            var results = _dash.GetAll().Where(d => d.DB_ITEMCODE == key);
            if (results == null) return null;
            var item = results.FirstOrDefault();
            if (item == null) return null;
            return item.DB_ITEMNAME;
        }

        /// <summary>
        /// Passes straight through to the rules repository without computing any values.
        /// </summary>
        public ArrayList GetVisibleSupervisorItems()
        {
            return _dbrr.GetVisibleSupervisorItems();
        }

        public ArrayList GetVisibleEmployeeItems()
        {
            return _dbrr.GetVisibleEmployeeItems();
        }

        public ArrayList GetVisibleEmployeeTopDashItems()
        {
            return _dbrr.GetVisibleEmployeeTopDashItems("");
        }

        /// <summary>
        /// Fills values through GetWidget rather than GetResult. A visible code that is not one of
        /// the switch's cases is stored with a null value instead of being evaluated.
        /// </summary>
        public Hashtable GetVisibleWidgets()
        {
            _visibleItems = _dbrr.GetVisibleItems();
            foreach (string i in _visibleItems)
            {
                _widgets.Add(i, GetWidget(i));
            }
            return _widgets;
        }

        /// <summary>
        /// Evaluates each employee code the rules make visible and adds it to the shared _widgets.
        /// </summary>
        public Hashtable GetVisibleEmployeeWidgets()
        {
            _visibleItems = _dbrr.GetVisibleEmployeeItems();
            foreach (string i in _visibleItems)
            {
                _widgets.Add(i, GetResult(i));
            }
            return _widgets;
        }

        public Hashtable GetVisibleTopDashEmployeeWidgets()
        {
            _visibleItems = _dbrr.GetVisibleEmployeeTopDashItems("");
            foreach (string i in _visibleItems)
            {
                _widgets.Add(i, GetResult(i));
            }
            return _widgets;
        }

        public Hashtable GetVisibleSupervisorWidgets()
        {
            _visibleItems = _dbrr.GetVisibleSupervisorItems();
            foreach (string i in _visibleItems)
            {
                _widgets.Add(i, GetResult(i));
            }
            return _widgets;
        }


        /// <summary>
        /// Uses every base item with no visibility rules; overrides still apply inside GetResult.
        /// </summary>
        public Hashtable GetAllWidgets()
        {
            List<HR_DASHBOARD_ITEM> results = _dash.GetDashItems();
            foreach (var i in results)
            {
                _widgets.Add(i.DB_ITEMCODE, GetResult(i.DB_ITEMCODE));
            }
            return _widgets;
        }

        public Hashtable GetAllEmployeeWidgets()
        {
            List<HR_DASHBOARD_ITEM> results = _dash.GetDashItems();
            foreach (var i in results)
            {
                // Case-sensitive prefix test: EMP_VAC_OS is kept and SUP_VAC_OS skipped. A null
                // DB_ITEMCODE throws here.
                if (i.DB_ITEMCODE.ToString().StartsWith("EMP_"))
                {
                    _widgets.Add(i.DB_ITEMCODE, GetResult(i.DB_ITEMCODE));
                }
            }
            return _widgets;
        }

        public Hashtable GetAllSupervisorWidgets()
        {
            List<HR_DASHBOARD_ITEM> results = _dash.GetDashItems();
            foreach (var i in results)
            {
                if (i.DB_ITEMCODE.ToString().StartsWith("SUP_"))
                {
                    _widgets.Add(i.DB_ITEMCODE, GetResult(i.DB_ITEMCODE));
                }
            }
            return _widgets;
        }

        public object GetWidget(string key)
        {
            return (this.GetWidget(key, this.Empnbr, this.UserID));
        }

        /// <summary>
        /// Maps each known code to the property of the same name, which calls GetResult with that
        /// code. Any other code returns null without querying. Query parameters come from the
        /// instance fields through StoredProcedureParams.
        /// </summary>
        public object GetWidget(string key, int empnbr, string userid)
        {
            switch (key)
            {

                case "EMP_COMPTIME_OS":
                    return EMP_COMPTIME_OS;

                case "EMP_HRLY_OS":
                    return EMP_HRLY_OS;

                case "EMP_SICK_COLS":
                    return EMP_SICK_COLS;

                case "EMP_SICK_OS":
                    return EMP_SICK_OS;

                case "EMP_TIME_REQ":
                    return EMP_TIME_REQ;

                case "EMP_TOT_ERN_COMP_TKN":
                    return EMP_TOT_ERN_COMP_TKN;

                case "EMP_VAC_CALC":
                    return EMP_VAC_CALC;

                case "EMP_VAC_COLS":
                    return EMP_VAC_COLS;

                case "EMP_VAC_OS":
                    return EMP_VAC_OS;

                case "EMP_VAC_REQ":
                    return EMP_VAC_REQ;

                case "SUP_ACT_EMP_COUNT":
                    return SUP_ACT_EMP_COUNT;

                case "SUP_CURR_NEWHIRES":
                    return SUP_CURR_NEWHIRES;

                case "SUP_CURR_TERMS":
                    return SUP_CURR_TERMS;

                case "SUP_HRLY_OS":
                    return SUP_HRLY_OS;

                case "SUP_HRLY_OS_DOL":
                    return SUP_HRLY_OS_DOL;

                case "SUP_SICK_OS":
                    return SUP_SICK_OS;

                case "SUP_SICK_OS_DOL":
                    return SUP_SICK_OS_DOL;

                case "SUP_TIME_REQ":
                    return SUP_TIME_REQ;

                case "SUP_TURNOVR_RATIO":
                    return SUP_TURNOVR_RATIO;

                case "SUP_VAC_OS":
                    return SUP_VAC_OS;

                case "SUP_VAC_OS_DOL":
                    return SUP_VAC_OS_DOL;

                case "SUP_VAC_REQ":
                    return SUP_VAC_REQ;

                default:
                    return null;
            }
        }

        /// <summary>
        /// Created on first use and then reused for every query this instance runs.
        /// </summary>
        private DBUtility DBObject
        {
            get
            {
                if (_db == null) this._db = new DBUtility();
                return _db;
            }
        }


        public Hashtable StoredProcedureParams
        {
            get
            {
                _params.Clear();
                _params.Add("@Serial", Serial);
                _params.Add("@UserID", UserID);
                _params.Add("@Empnbr", Empnbr);
                _params.Add("@deptsec", DepartmentSecurity);
                _params.Add("@IsDaily", (IsDaily ? 1 : 0));
                return _params;
            }
        }

        public string ParamToString(Hashtable p)
        {
            string s = "";
            foreach (string i in p.Keys)
            {
                s += i + ": " + p[i];
            }
            return s;
        }

        #region SQL Injection Check
        /// <summary>
        /// Upper-cases and trims the text, then throws if DELETE, UPDATE, DROP or CREATE appears
        /// anywhere as a plain substring. Text naming a column LAST_UPDATED matches too.
        /// </summary>
        public void ScanSQL(string sql)
        {
            sql = sql.ToUpper().Trim();
            if (sql.Contains("DELETE") || sql.Contains("UPDATE") || sql.Contains("DROP") || sql.Contains("CREATE"))
            {
                throw new Exception("When using SQL queries, you can only use select statement(s)");
            }
        }
        #endregion

        /// <summary>
        /// Only DB_ISSP equal to true takes the stored-procedure path; any other value runs the
        /// formula as scalar SQL after ScanSQL. If neither an override nor a base item exists for
        /// key, _ditem is null and reading DB_FORMULA throws NullReferenceException.
        /// </summary>
        public object GetResult(string key)
        {
            object r = null;
            int rc = 0;
            string msg = "";
            // An override for this serial wins over the base item, which is read only when this
            // returns null.
            _dashOverride = _dashOverrideR.GetDashItem(key);
            if (_dashOverride != null)
            {
                string f = _dashOverride.DB_FORMULA;
                if (_dashOverride.DB_ISSP == true)
                {
                    DataTable t = this.DBObject.ExecuteSp(f, this.StoredProcedureParams, ref msg, ref rc);
                    // The procedure reports through msg and rc. With rc 0 the result is msg,
                    // unless msg reads TABLE in any letter case, in which case the returned
                    // DataTable is used. With any other rc the result stays null.
                    if (rc == 0)
                    {
                        r = msg;

                        if (Helpers.GetString(r).ToUpper().Equals("TABLE"))
                        {
                            r = t;
                        }
                    }
                }
                else
                {
                    this.ScanSQL(f);
                    r = this.DBObject.ExecuteScalar(f);
                }
            }
            else
            {
                _ditem = _dash.GetDashItems(key);
                string f = _ditem.DB_FORMULA;
                if (_ditem.DB_ISSP == true)
                {

                    // Same result handling as the override branch above.
                    DataTable t = this.DBObject.ExecuteSp(f, this.StoredProcedureParams, ref msg, ref rc);
                    if (rc == 0)
                    {
                        r = msg;

                        if (Helpers.GetString(r).ToUpper().Equals("TABLE"))
                        {
                            r = t;
                        }
                    }
                }
                else
                {
                    this.ScanSQL(f);
                    r = this.DBObject.ExecuteScalar(f);
                }
            }
            return r;
        }

        /// <summary>
        /// Each of these properties runs GetResult on every read with no caching, so reading one
        /// twice queries the database twice.
        /// </summary>
        public object EMP_COMPTIME_OS
        {
            get
            {
                return GetResult("EMP_COMPTIME_OS");
            }
        }

        public object EMP_HRLY_OS
        {
            get
            {
                return GetResult("EMP_HRLY_OS");
            }
        }

        public object EMP_SICK_COLS
        {
            get
            {
                return GetResult("EMP_SICK_COLS");
            }
        }

        public object EMP_SICK_OS
        {
            get
            {
                return GetResult("EMP_SICK_OS");
            }
        }

        public object EMP_TIME_REQ
        {
            get
            {
                return GetResult("EMP_TIME_REQ");
            }
        }

        public object EMP_TOT_ERN_COMP_TKN
        {
            get
            {
                return GetResult("EMP_TOT_ERN_COMP_TKN");
            }
        }

        public object EMP_VAC_CALC
        {
            get
            {
                return GetResult("EMP_VAC_CALC");
            }
        }

        public object EMP_VAC_COLS
        {
            get
            {
                return GetResult("EMP_VAC_COLS");
            }
        }

        public object EMP_VAC_OS
        {
            get
            {
                return GetResult("EMP_VAC_OS");
            }
        }

        public object EMP_VAC_REQ
        {
            get
            {
                return GetResult("EMP_VAC_REQ");
            }
        }

        public object SUP_ACT_EMP_COUNT
        {
            get
            {
                return GetResult("SUP_ACT_EMP_COUNT");
            }
        }

        public object SUP_CURR_NEWHIRES
        {
            get
            {
                return GetResult("SUP_CURR_NEWHIRES");
            }
        }

        public object SUP_CURR_TERMS
        {
            get
            {
                return GetResult("SUP_CURR_TERMS");
            }
        }

        public object SUP_HRLY_OS
        {
            get
            {
                return GetResult("SUP_HRLY_OS");
            }
        }

        public object SUP_HRLY_OS_DOL
        {
            get
            {
                return GetResult("SUP_HRLY_OS_DOL");
            }
        }

        public object SUP_SICK_OS
        {
            get
            {
                return GetResult("SUP_SICK_OS");
            }
        }

        public object SUP_SICK_OS_DOL
        {
            get
            {
                return GetResult("SUP_SICK_OS_DOL");
            }
        }

        public object SUP_TIME_REQ
        {
            get
            {
                return GetResult("SUP_TIME_REQ");
            }
        }

        public object SUP_TURNOVR_RATIO
        {
            get
            {
                return GetResult("SUP_TURNOVR_RATIO");
            }
        }

        public object SUP_VAC_OS
        {
            get
            {
                return GetResult("SUP_VAC_OS");
            }
        }

        public object SUP_VAC_OS_DOL
        {
            get
            {
                return GetResult("SUP_VAC_OS_DOL");
            }
        }

        public object SUP_VAC_REQ
        {
            get
            {
                return GetResult("SUP_VAC_REQ");
            }
        }


        public new void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disposes the context and then the three repositories inside one try, and any exception
        /// is swallowed. A throw stops the remaining steps: on an instance from the parameterless
        /// constructor, the null _dash ends cleanup before _dashOverrideR, _dbrr, _params and
        /// _visibleItems are reached. The flag is set either way.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    try
                    {
                        _ctx.Dispose();
                        _widgets = null;
                        _dash.Dispose();
                        _dashOverrideR.Dispose();
                        _dbrr.Dispose();
                        _params = null ;
                       _visibleItems = null;
                    }
                    catch (Exception) {}
                    
                    
                }
            }
            disposed = true;
        }
        /// <summary>
        /// Dispose(false) touches no managed object and only marks the instance disposed.
        /// </summary>
        ~DashboardItems()
        {
            Dispose(false);
        }
    }

}
