/*
 * Finds which work schedule rule applies to an employee and stores, changes and removes
 * HRWORKSCHDRULE rows. Each rule's non-empty WR_ fields become an SQL filter on employee columns,
 * and the first rule whose filtered employees include the employee wins. Work schedule employee
 * codes come from the EDEM table through Util, and IsWSEmployee checks an employee's ED_EMP
 * against them. A lazily created EmployeeRepository serves the employee lookups and _ctx serves
 * raw queries and updates. Unlike the holiday repository, every write here submits at once.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class ScheduleRulesRepository : Repository<HRWORKSCHDRULE>, IDisposable
    {
        
        /// <summary>
        /// Used by DBContextSch, UpdateScheduleRules and Dispose; when a caller's context is set
        /// here, Dispose disposes that context too.
        /// </summary>
        INFOHRDBDataContext _ctx = null;
        
        /// <summary>
        /// Creates a context on first use only while _ctx is still null.
        /// </summary>
        public INFOHRDBDataContext DBContextSch
        {
            get
            {
                if (_ctx == null)
                {
                    _ctx = INFOHRDBDataContext.CreateContext();
                }
                return _ctx; 
            }
        }
        
        /// <summary>
        /// ED_EMP is compared with each code ignoring case and surrounding spaces, and the empty
        /// entry left by the trailing comma in WorkScheduleCodes is skipped; any exception, such as
        /// a null ED_EMP, gives false.
        /// </summary>
        public bool IsWSEmployee(int empnbr)
        {
            try
            {
                HREMP emp = EmpObj.GetById(empnbr);
                if (emp != null)
                {
                    string[] wsc = this.WorkScheduleCodes;
                    foreach (string code in wsc)
                    {
                        if (code.Trim() != "" && emp.ED_EMP.ToUpper().Trim() == code.Trim().ToUpper())
                            return true;
                    }
                }
                  
            }
            catch (Exception)
            {
                return false; 
            }
            return false; 
        }

        private EmployeeRepository _empr = null;

        /// <summary>
        /// Created on first use with the parameterless EmployeeRepository constructor, then reused
        /// by IsWSEmployee and GetEmployeeRule.
        /// </summary>
        private EmployeeRepository EmpObj
        {
            get
            {
                if (_empr == null)
                {
                    _empr = new EmployeeRepository();
                }
                return _empr;
            }
        }

        public ScheduleRulesRepository() : base()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public ScheduleRulesRepository(INFOHRDBDataContext ctx) : base(ctx)
        {
            this.SetContext(ctx);
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        /// <summary>
        /// Each key of an EDEM row with TB_WORKSCHED true is followed by a comma, and rows with it
        /// null or false are skipped; Trim removes only whitespace, so keys A and B give "A,B,".
        /// </summary>
        public string WorkScheduleCodesString
        {
            get
            {
                Util u = new Util(this.DBContextSch);
                List<HRTABL> tbls =u.GetTable("EDEM");
                string tmp = "";
                foreach (HRTABL h in tbls)
                {
                    if (h.TB_WORKSCHED.HasValue)
                    {
                        if (h.TB_WORKSCHED.Value)
                            tmp += h.TB_KEY + ",";  
                    }
                }
                return tmp.Trim().ToUpper(); 
            }
        }

        /// <summary>
        /// Splitting the same text on commas gives, for keys A and B, {"A", "B", ""}, with a
        /// trailing empty entry, and no flagged row gives {""}; case is kept as stored.
        /// </summary>
        public string[] WorkScheduleCodes
        {
            get
            {
                Util u = new Util(this.DBContextSch);
                List<HRTABL> tbls = u.GetTable("EDEM");
                string tmp = "";
                foreach (HRTABL h in tbls)
                {
                    if (h.TB_WORKSCHED.HasValue)
                    {
                        if (h.TB_WORKSCHED.Value)
                            tmp += h.TB_KEY + ",";
                    }
                }
                return tmp.Split(',');  
            }
        }
        
        public ScheduleRulesRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c) : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        /// <summary>
        /// Creates one context for the base repository and _ctx.
        /// </summary>
        public ScheduleRulesRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
            : this(INFOHRDBDataContext.CreateContext(), serial, empnbr, loginempnbr, userid, c)
        {
        }

        /// <summary>
        /// Rules are tried in the order GetAll returns them, with one employee query per rule, so
        /// the first matching rule wins even when a later one is narrower.
        /// </summary>
        public HRWORKSCHDRULE GetEmployeeRule(int empnbr)
        {
            var rls = GetAll().ToList(); 
            HRWORKSCHDRULE rule = null; 
            foreach (HRWORKSCHDRULE r in rls)
            {
                // Starting with (1 = 1) lets each condition be added with AND; WR_DIV A and
                // WR_DEPT 10 give " (1 = 1)  AND ED_DIV='A' AND ED_DEPTNO='10'", and a rule with
                // all fields empty matches every employee GetEmployees returns.
                string tmp = " (1 = 1) ";
                if (Helpers.GetString(r.WR_DIV) != "")
                    tmp += " AND ED_DIV=" + QuoteLiteral(r.WR_DIV);
                if (Helpers.GetString(r.WR_DEPT) != "")
                    tmp += " AND ED_DEPTNO=" + QuoteLiteral(r.WR_DEPT);
                if (Helpers.GetString(r.WR_ADMINBY) != "")
                    tmp += " AND ED_ADMINBY=" + QuoteLiteral(r.WR_ADMINBY);
                if (Helpers.GetString(r.WR_SECTION) != "")
                    tmp += " AND ED_SECTION=" + QuoteLiteral(r.WR_SECTION);
                if (Helpers.GetString(r.WR_EMP) != "")
                    tmp += " AND ED_EMP=" + QuoteLiteral(r.WR_EMP);
                if (Helpers.GetString(r.WR_PT) != "")
                    tmp += " AND ED_PT=" + QuoteLiteral(r.WR_PT);
                if (Helpers.GetString(r.WR_ORG) != "")
                    tmp += " AND ED_ORG=" + QuoteLiteral(r.WR_ORG);
                if (Helpers.GetString(r.WR_LOC) != "")
                    tmp += " AND ED_LOC=" + QuoteLiteral(r.WR_LOC);
                // The filter text is passed to GetEmployees with Serial and UserID; QuoteLiteral
                // keeps rule values inside their quotes.
                List<HREMP> emps = EmpObj.GetEmployees(Serial, UserID, tmp);
                foreach (HREMP h in emps)
                {
                    if (empnbr == h.ED_EMPNBR)
                    {
                        rule = r; 
                        break;
                    }
                }
                if (rule != null)
                    break; 
            }
            return rule; 
        }

        /// <summary>
        /// Wraps the value in single quotes and doubles any inner quote, so O'Neil becomes
        /// 'O''Neil' and null becomes ''.
        /// </summary>
        private static string QuoteLiteral(string value)
        {
            return "'" + (value ?? "").Replace("'", "''") + "'";
        }

        public static bool HasRule(int empnbr)
        {
            // A new repository is built here, so Serial and UserID used by GetEmployeeRule are
            // never set by this call.
            ScheduleRulesRepository r = new ScheduleRulesRepository();
            HRWORKSCHDRULE rule = r.GetEmployeeRule(empnbr);
            if (rule == null)
                return false;
            return true; 
        }

        /// <summary>
        /// The rule text is appended verbatim after WHERE, so callers must pass valid SQL with
        /// values already quoted.
        /// </summary>
        public HRWORKSCHDRULE GetScheduleRule(string rule)
        {
            string sql = "";
            sql = "SELECT distinct * from HRWORKSCHDRULE where " + rule;
            IEnumerable<HRWORKSCHDRULE> query = DBContextSch.ExecuteQuery<HRWORKSCHDRULE>(sql);
            if (query == null)
            {
                return null;
            }
            return query.FirstOrDefault(); 
        }

        public List<HRWORKSCHDRULE> GetScheduleRuless(string serial)
        {
            return GetAll().ToList(); 
        }
        
        /// <summary>
        /// Submits at once whatever Commit holds, together with any other change pending in the
        /// base context.
        /// </summary>
        public int AddScheduleRules(HRWORKSCHDRULE wsr)
        {
            InsertOnSubmit(wsr);
            SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Attach and Refresh with KeepCurrentValues make a detached rule tracked with its database
        /// values as originals, so SubmitChanges writes the caller's edits as an update; other
        /// Attach failures are rethrown.
        /// </summary>
        public int UpdateScheduleRules(HRWORKSCHDRULE wsr)
        {
            try
            {
                // An exception from Attach for a rule this context tracks is ignored, and the
                // changes pending in the context are still submitted.
                _ctx.HRWORKSCHDRULEs.Attach(wsr);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, wsr);
            }
            catch (Exception)
            {
                if (_ctx.HRWORKSCHDRULEs.GetOriginalEntityState(wsr) == null) throw;
            }
            _ctx.SubmitChanges();
            return 1;
        }

        public int DeleteScheduleRules(int id)
        {
            // The rule is loaded first so DeleteOnSubmit gets an entity, and the delete is
            // submitted straight away.
            HRWORKSCHDRULE rule = GetById(id);
            DeleteOnSubmit(rule, false);
            SubmitChanges();
            return 1;
        }

        #region IDisposable members

        ~ScheduleRulesRepository()
        {
            Dispose(false);

        }



        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }



        /// <summary>
        /// Here an exception from disposing _ctx is not caught; the finalizer path passes false and
        /// leaves the context alone.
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


        private IntPtr handle;
        private bool disposed = false;

        #endregion

    }

}
