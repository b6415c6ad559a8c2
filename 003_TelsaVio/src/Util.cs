/*
 * Read-only HR lookups over one shared data context, covering lookup tables, employees, job
 * history, accounts, comp-priority templates, timesheets and pay periods. Most methods wrap the
 * context in a new Repository and filter its GetAll query with LINQ. The timesheet and
 * template-reason lookups instead send SQL text through context.ExecuteQuery with {0}-style
 * placeholders. The context comes from the caller or is built from a connection string, and every
 * call reuses it. No call depends on another having run first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class Util
    {
        /// <summary>
        /// Each repository field is replaced by the method that uses it, so it holds only the
        /// repository from the latest call.
        /// </summary>
        private IRepository<HR_PAYPERIOD> pp;
        private IRepository<HRTABL> tb;
        private IRepository<HR_PROJECT_CODE> acc;
        private IRepository<HREMP> emp;
        private IRepository<HR_JOB_HISTORY> jobhis;
        private IRepository<HR_COMP_PRIORITY> template;
        private IRepository<HR_TIMESHEET> ts;

        /// <summary>
        /// Every repository and raw SQL call below goes through this one context.
        /// </summary>
        private INFOHRDBDataContext context;

        /// <summary>
        /// Queries run against the context the caller supplies and manages.
        /// </summary>
        public Util(INFOHRDBDataContext ctx)
        {
            context = ctx;
        }

        public Util(string connection)
        {
            context = new INFOHRDBDataContext(connection);            
        }

        /// <summary>
        /// Matches TB_NAME exactly, so an unknown table name gives an empty list rather than an
        /// error.
        /// </summary>
        public List<HRTABL> GetTable(string tbname)
        {
            tb = new Repository<HRTABL>(context);
            return tb.GetAll().Where(p => p.TB_NAME == tbname).ToList();
        }

        /// <summary>
        /// Returns null when no employee has this number. If several rows match, the first row the
        /// query returns is used.
        /// </summary>
        public HREMP GetEmployeeById(int id)
        {
            emp = new Repository<HREMP>(context);
            var emps = emp.GetAll().Where(e => e.ED_EMPNBR == id);
            return emps.FirstOrDefault();
        }

        /// <summary>
        /// No ordering is applied, so when an employee has several history rows, the database
        /// decides which one comes back.
        /// </summary>
        public HR_JOB_HISTORY GetEmployeeJobById(int id)
        {
            jobhis = new Repository<HR_JOB_HISTORY>(context);
            var jobs = jobhis.GetAll().Where(e => e.JH_EMPNBR == id);
            return jobs.FirstOrDefault();
        }        

        public List<HR_PROJECT_CODE> GetAccounts()
        {
            acc = new Repository<HR_PROJECT_CODE>(context);
            var accounts = acc.GetAll().Select(p => p);
            return accounts.ToList();
        }

        /// <summary>
        /// Returns the REPEAT value of the comp-priority row for this template and reason. It
        /// returns 0 when no row matches or REPEAT is null.
        /// </summary>
        public int GetNumberOfRepeats(int templateid, string reason)
        {
            try
            {
                template = new Repository<HR_COMP_PRIORITY>(context);
                var repeats = template.GetAll().Where(t => t.TP_TEMPLATE == templateid && t.TB_KEY == reason).Distinct();
                HR_COMP_PRIORITY p;
                if (repeats == null)
                {
                    return 0;
                }

                // SingleOrDefault throws when two or more distinct rows match, and the catch block
                // passes that exception on to the caller.
                p = repeats.SingleOrDefault();
                if (p == null)
                {
                    return 0;
                }

                if (p.REPEAT.HasValue)
                    return p.REPEAT.Value;
                else
                    return 0;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Counts the employee's timesheet rows for this template, day and reason, then adds one;
        /// three existing rows give repeat number 4. d.Date drops the time of day before comparing.
        /// </summary>
        public int GetNextRepeatNumber(int empnbr, int templateid, DateTime d, string reason)
        {
            ts = new Repository<HR_TIMESHEET>(context);
            int? count = ts.GetAll().Where(tt => tt.AD_EMPNBR == empnbr && tt.AD_TP == templateid && tt.AD_DOA == d.Date && tt.AD_REASON == reason).Count();
            if (!count.HasValue)
                return 1;
            else
                return count.Value + 1;
        }

        public List<HRTABL> GetTSTemplateReasons(int templateid)
        {
            tb = new Repository<HRTABL>(context);
            // Picks entries of the ADRE table whose keys are shown (TP_DISPLAY nonzero) for the
            // template, sorted by description. templateid is bound through the {0} placeholder.
            var reasons = context.ExecuteQuery<HRTABL>(@"SELECT * FROM HRTABL where tb_name='ADRE' and tb_key in(SELECT TB_KEY FROM HR_COMP_PRIORITY where tp_template = {0}  AND TP_DISPLAY <> 0) order by tb_desc", templateid);
            return reasons.ToList();
        }

        /// <summary>
        /// Returns the employee's finished punches for that day and template, meaning rows with
        /// both punch-in and punch-out set.
        /// </summary>
        public List<HR_TIMESHEET> GetPunchOuts(DateTime d, int templateid, int empnbr)
        {
            ts = new Repository<HR_TIMESHEET>(context);
            var punchouts = context.ExecuteQuery<HR_TIMESHEET>(@"SELECT * FROM HR_TIMESHEET WHERE AD_DOA={0} AND AD_TP={1} AND AD_PUNCHIN IS NOT NULL AND AD_PUNCHOUT IS NOT NULL AND AD_EMPNBR = {2}", d.Date, templateid, empnbr);
            return punchouts.ToList();
        }
        /// <summary>
        /// Finds the employee's open punch, the row with the highest AD_ATT_ID that has a punch-in
        /// but no punch-out. Returns null when there is none.
        /// </summary>
        public HR_TIMESHEET GetPunchLastIn(DateTime d, int templateid, int empnbr)
        {
            string sql = "";
            try
            {
                
                ts = new Repository<HR_TIMESHEET>(context);
                sql = @"SELECT top 1 * FROM HR_TIMESHEET WHERE AD_DOA={0} AND AD_TP={1} AND AD_PUNCHIN IS NOT NULL AND AD_PUNCHOUT IS NULL AND AD_EMPNBR = {2} order by AD_ATT_ID desc";
                var punchouts = context.ExecuteQuery<HR_TIMESHEET>(sql, d.Date, templateid, empnbr);
                if (punchouts == null)
                    return null;
                List<HR_TIMESHEET> tsl = punchouts.ToList();
                if (tsl.Count == 0)
                    return null;
                return tsl.First();
            }
            catch (Exception ex)
            {
                // Callers get a plain Exception whose message joins the original message, stack
                // trace and SQL text.
                throw new Exception(ex.Message + " - " + ex.StackTrace + " - " + sql);
            }

        }
        public List<string> GetPPDates(DateTime d)
        {
            pp = new Repository<HR_PAYPERIOD>(context);
            // Both period bounds are inclusive. The calls to First() below throw
            // InvalidOperationException when no pay period contains d.
            var ppinfo = pp.GetAll().Where(p => d >= p.PP_START && d <= p.PP_END);

            DateTime? start = ppinfo.First().PP_START;
            DateTime? end = ppinfo.First().PP_END;

            List<string> dates = new List<string>();
            if (start.HasValue && end.HasValue)
            {
                // The end date is included; a period from the 1st to the 14th yields 14 dates.
                while (start.Value <= end.Value)
                {
                    // Full month name, two-digit day and four-digit year, with month names taken
                    // from the current culture.
                    dates.Add(start.Value.ToString("MMMM dd, yyyy"));
                    start = start.Value.AddDays(1);
                }
            }
            return dates;
        }

        /// <summary>
        /// Returns start date, end date and period number as strings in that order, with dates in
        /// current-culture short format. If any of the three values is null, the list is empty.
        /// </summary>
        public List<string> GetPayPeriodInfo(DateTime d)
        {
            pp = new Repository<HR_PAYPERIOD>(context);
            var ppinfo = pp.GetAll().Where(p => d >= p.PP_START && d <= p.PP_END);

            DateTime? start = ppinfo.First().PP_START;
            DateTime? end = ppinfo.First().PP_END;
            int? ppnbr = ppinfo.First().PP_NBR;

            List<string> info = new List<string>();
            if (start.HasValue && end.HasValue && ppnbr.HasValue)
            {

                info.Add(start.Value.ToString("d"));
                info.Add(end.Value.ToString("d"));
                info.Add(ppnbr.Value.ToString());
            }
            return info;
        }
        
    }
}
