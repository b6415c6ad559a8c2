/*
 * Reads and maintains HR_DASHBOARD_RULE rows through a LINQ to SQL data context, either one passed
 * in or one it creates. GetEmployeeDashboardRulesByUser is the core query: each visibility method
 * calls it and reduces the rules to their DB_ITEM_CODE values, sometimes filtered by category or
 * top-dash flag, keeping the priority order. An empty user argument falls back to UserID, so the
 * parameterless overloads depend on a UserID having been supplied through a constructor or the
 * base class. Dispose disposes the context even when the caller supplied it, so a context shared
 * with other repositories becomes unusable once this one is disposed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using BRADEZADataAccess;
using System.Web;
using System.Linq;
using System.Data.Linq.SqlClient;
using log4net;
using System.Linq.Expressions;


namespace TelsaVio
{
    public class DashBoardRulesRepository : Repository<HR_DASHBOARD_RULE>, IDisposable
    {
        /// <summary>
        /// Used for raw SQL, attach/refresh and submit in this class; every constructor sets it,
        /// either from the caller or from CreateContext.
        /// </summary>
        private INFOHRDBDataContext _ctx;

        private EmployeeRepository _empr;

        /// <summary>
        /// Set only by the two constructors that take ds and mgr; the other constructors leave them
        /// at null and false.
        /// </summary>
        public string DepartmentSecurity { get; set; }
        public bool IsManager { get; set; }

        /// <summary>
        /// Created on first access and reused afterwards, so repeated reads share one
        /// EmployeeRepository instance.
        /// </summary>
        private EmployeeRepository EmpObj
        {
            get
            {
                if (_empr == null)
                {
                    this._empr = new EmployeeRepository();
                }
                return this._empr;
            }
        }

        /// <summary>
        /// Builds its own context; unlike the ctx overloads it passes no context to the base
        /// constructor.
        /// </summary>
        public DashBoardRulesRepository()
        {
            this._ctx = INFOHRDBDataContext.CreateContext();
        }

        public DashBoardRulesRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            this.SetContext(ctx);
        }


        public void SetContext(INFOHRDBDataContext ctx)
        {
            this._ctx = ctx;
        }

        /// <summary>
        /// Copies the caller's session values onto the base properties; c becomes Commit.
        /// </summary>
        public DashBoardRulesRepository(INFOHRDBDataContext ctx,
            string serial,
            string empnbr,
            string loginempnbr,
            string userid,
            bool c)
            : base(ctx)
        {
            this.SetContext(ctx);
            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;
            this.Commit = c;
        }

        public DashBoardRulesRepository(string serial,
            string empnbr,
            string loginempnbr,
            string userid,
            bool c)
        {
            this._ctx = INFOHRDBDataContext.CreateContext();
            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;
            this.Commit = c;
        }

        public DashBoardRulesRepository(INFOHRDBDataContext ctx,
            string serial,
            string empnbr,
            string loginempnbr,
            string userid,
            bool c, 
            string ds,
            bool mgr)
            : base(ctx)
        {
            this.SetContext(ctx);
            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;
            this.Commit = c;
            this.DepartmentSecurity = ds;
            this.IsManager = mgr;
        }

        public DashBoardRulesRepository(string serial,
            string empnbr,
            string loginempnbr,
            string userid,
            bool c, 
            string ds,
            bool mgr)
        {
            this._ctx = INFOHRDBDataContext.CreateContext();
            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;
            this.Commit = c;
            this.DepartmentSecurity = ds;
            this.IsManager = mgr;
        }

        /// <summary>
        /// Returns the rules for user u sorted by DB_ITEM_PRIORITY ascending. An empty u is
        /// replaced by UserID, and the value "999999999" selects rules with a null or empty
        /// DB_USERID instead of an exact match. Example: rows (userA, priority 2), (userA, priority
        /// 1) and (null, priority 1) with u = "userA" give the two userA rows, priority 1 first.
        /// </summary>
        public List<HR_DASHBOARD_RULE> GetEmployeeDashboardRulesByUser(string u)
        {
            IOrderedQueryable<HR_DASHBOARD_RULE> ruleQry = null;
            if (u == "") { u = UserID; }
            if (u == "999999999")
            {
                ruleQry = from r in GetAll()
                          where r.DB_USERID == null || r.DB_USERID.Equals(string.Empty)
                          orderby r.DB_ITEM_PRIORITY
                          select r;

                if (ruleQry == null)
                {
                    return null;
                }
                else return ruleQry.ToList();
            }
            else
            {
                ruleQry = from r in GetAll()
                          where r.DB_USERID == u
                          orderby r.DB_ITEM_PRIORITY
                          select r;

                if (ruleQry == null)
                {
                    return null;
                }
                else return ruleQry.ToList();
            }
        }

        public ArrayList GetVisibleItems()
        {
            return this.GetVisibleItems(UserID);
        }

        public ArrayList GetVisibleEmployeeItems()
        {
            return this.GetVisibleEmployeeItems(UserID);
        }

        public ArrayList GetVisibleSupervisorItems()
        {
            return this.GetVisibleSupervisorItems(UserID);
        }

        /// <summary>
        /// Returns the DB_ITEM_CODE of every rule for the user in the query's priority order, with
        /// no category filter.
        /// </summary>
        public ArrayList GetVisibleItems(string u)
        {
            if (u == "")
            {
                u = UserID;
            }

            List<HR_DASHBOARD_RULE> r = this.GetEmployeeDashboardRulesByUser(u);
            ArrayList a = new ArrayList();
            foreach (HR_DASHBOARD_RULE v in r)
            {
                a.Add(v.DB_ITEM_CODE);
            }

            return a;
        }

        public ArrayList GetVisibleEmployeeItems(string u)
        {
            if (u == "")
            {
                u = UserID;
            }

            List<HR_DASHBOARD_RULE> r = this.GetEmployeeDashboardRulesByUser(u);
            ArrayList a = new ArrayList();
            foreach (HR_DASHBOARD_RULE v in r)
            {
                // Category matching is exact and case-sensitive, so only the value "EMPLOYEE"
                // qualifies.
                if (v.DB_CATEGORY == "EMPLOYEE")
                {
                    a.Add(v.DB_ITEM_CODE);
                }
            }

            return a;
        }

        /// <summary>
        /// Filters the user's rule list in memory to top-dash rules, then keeps only EMPLOYEE ones.
        /// Example: A (EMPLOYEE, top), B (SUPERVISOR, top) and C (EMPLOYEE, not top) give ["A"].
        /// </summary>
        public ArrayList GetVisibleEmployeeTopDashItems(string u)
        {
            if (u == "")
            {
                u = UserID;
            }

            var AllItems = from i in GetEmployeeDashboardRulesByUser(u)
                           where i.DB_TOP_DASH == true
                           select i;

            if (AllItems == null)
            { return null; }

            else
            {
                List<HR_DASHBOARD_RULE> r = AllItems.ToList();
                ArrayList a = new ArrayList();
                foreach (HR_DASHBOARD_RULE v in r)
                {
                    if (v.DB_CATEGORY == "EMPLOYEE")
                    {
                        a.Add(v.DB_ITEM_CODE);
                    }
                }
                return a;
            }
        }

        /// <summary>
        /// Same projection as the employee variant, but keeps only rules whose category is exactly
        /// "SUPERVISOR".
        /// </summary>
        public ArrayList GetVisibleSupervisorItems(string u)
        {
            if (u == "")
            {
                u = UserID;
            }

            List<HR_DASHBOARD_RULE> r = this.GetEmployeeDashboardRulesByUser(u);
            ArrayList a = new ArrayList();
            foreach (HR_DASHBOARD_RULE v in r)
            {
                if (v.DB_CATEGORY == "SUPERVISOR")
                {
                    a.Add(v.DB_ITEM_CODE);
                }
            }

            return a;
        }

        public HR_DASHBOARD_RULE GetEmployeeDashboardRule(int empnbr)
        {
            return null;
        }

        public static bool HasDashboardRule(int empnbr)
        {
            return false;
        }

        /// <summary>
        /// rule is appended verbatim as the WHERE clause text, so it must be a complete SQL
        /// condition on HR_DASHBOARD_RULE columns. SingleOrDefault returns null when no row matches
        /// and throws when more than one distinct row does.
        /// </summary>
        public HR_DASHBOARD_RULE GetDashboardRule(string rule)
        {
            string q = "";
            q = "SELECT distinct * from HR_DASHBOARD_RULE where " + rule;

            var RulesQry = _ctx.ExecuteQuery<BRADEZADataAccess.HR_DASHBOARD_RULE>(q);

            if (RulesQry == null)
            {
                return null;
            }

            else return RulesQry.SingleOrDefault();
        }

        public List<HR_DASHBOARD_RULE> GetDashboardRules(string serial)
        {
            return this.GetAll().ToList();
        }

        /// <summary>
        /// Submits at once whatever Commit holds, and returns 1.
        /// </summary>
        public int AddDashboardRules(HR_DASHBOARD_RULE dr)
        {
            InsertOnSubmit(dr);
            SubmitChanges();
            return (1);

        }

        /// <summary>
        /// Attaching a detached entity and refreshing with KeepCurrentValues makes the database
        /// values the originals while keeping the caller's values as current, so SubmitChanges
        /// writes the members that differ.
        /// </summary>
        public int UpdateDashboardRules(HR_DASHBOARD_RULE dr)
        {
            // If Attach or Refresh throws while the context already tracks dr,
            // GetOriginalEntityState is non-null and the exception is ignored so the submit still
            // runs; otherwise it is rethrown.
            try
            {
                this._ctx.HR_DASHBOARD_RULEs.Attach(dr);
                this._ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, dr);
            }
            catch (Exception ex) { if (this._ctx.HR_DASHBOARD_RULEs.GetOriginalEntityState(dr) == null) throw; }
            // Submits whether or not Commit is set.
            _ctx.SubmitChanges();

            return (1);
        }

        /// <summary>
        /// Loads the row by id and marks it for deletion before submitting; the false argument is
        /// passed through to the base DeleteOnSubmit.
        /// </summary>
        public int DeleteDashboardRules(int id)
        {
            HR_DASHBOARD_RULE hp = this.GetById(id);
            DeleteOnSubmit(hp, false);
            SubmitChanges();
            return 1;
        }

        private IntPtr handle;
        private bool disposed = false;


        /// <summary>
        /// Dispose(true) releases the context, and SuppressFinalize keeps the finalizer from
        /// running afterwards.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The disposed flag makes repeated calls do nothing. The context is touched only when
        /// disposing is true, because on the finalizer path it may already have been finalized.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    this._ctx.Dispose();
                }
            }
            disposed = true;
        }

        /// <summary>
        /// Passes false so the managed context is left alone during finalization.
        /// </summary>
        ~DashBoardRulesRepository()
        {
            Dispose(false);
        }



    }

}
