/*
 * Reads and writes HR_TIMESHEET rows that carry punch-in and punch-out times, and looks up the
 * code tables, departments, accounts, GL numbers and pay periods that go with them. Each instance
 * holds one data context, and every instance method builds a fresh repository over it before
 * working, so edits made by one method are sent by whichever SubmitChanges next runs on that
 * context. Some reads use LINQ over repositories; others build SQL text by concatenation and run
 * it through ExecuteQuery or a DBUtility helper. Punch updates recompute hours from the in and out
 * times and rewrite the AD_COMM text, and the pay period helpers find the period holding a date
 * and expand it into formatted day strings.
 */
namespace TelsaVio
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Web;
    using BRADEZADataAccess;
    using System.Data;
    /// <summary>
    /// The repository fields are reassigned inside each method, so at any moment they hold only
    /// what the last call built over the shared context.
    /// </summary>
    public class PunchInOut
    {
        /// <summary>
        /// Shared by every instance method; which constructor ran decides how it was created.
        /// </summary>
        INFOHRDBDataContext context;
        IRepository<HR_PAYPERIOD> pp;
        IRepository<HRTABL> tb;
        IRepository<HR_PROJECT_CODE> acc;
        IRepository<HRDEPT> dept;
        IRepository<HREMP> emp;
        IRepository<HR_JOB_HISTORY> jobhis;
        IRepository<HR_COMP_PRIORITY> template;
        IRepository<HR_TIMESHEET> ts;
        
        /// <summary>
        /// Takes a context from the caller, so this object shares that context's change tracking
        /// with any other code holding it.
        /// </summary>
        public PunchInOut(INFOHRDBDataContext ctx)
        {
            this.context = ctx;
        }
        
        public PunchInOut()
        {
            this.context = INFOHRDBDataContext.CreateContext();
        }

        /// <summary>
        /// With readonlydb true, object tracking is switched off, so loaded entities are not
        /// change-tracked; the update, delete and submit methods depend on tracking, so such an
        /// instance suits reads only.
        /// </summary>
        public PunchInOut(bool readonlydb)
        {
            this.context = INFOHRDBDataContext.CreateContext();

            if (readonlydb)
                this.context.ObjectTrackingEnabled = false;
        }

        /// <summary>
        /// Builds a context on the given connection string instead of the factory default.
        /// </summary>
        public PunchInOut(string connection)
        {
            this.context = new INFOHRDBDataContext(connection);
        }

        /// <summary>
        /// Doubles every single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
        /// becomes O''Neil; null stays null, and concatenating null into the SQL text yields an
        /// empty literal ''.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Returns every HRTABL row whose TB_NAME equals tbname, in no set order.
        /// </summary>
        public List<HRTABL> GetTable(string tbname)
        {
            IQueryable<HRTABL> query;
            this.tb = new Repository<HRTABL>(this.context);
            query = from p in this.tb.GetAll() where p.TB_NAME == tbname select p;
            return query.ToList();
        }

        /// <summary>
        /// Returns the first HREMP row with that ED_EMPNBR, or null when there is none.
        /// </summary>
        public HREMP GetEmployeeById(int id)
        {
            this.emp = new Repository<HREMP>(this.context);
            IQueryable<HREMP> z = from e in this.emp.GetAll() where (e.ED_EMPNBR == id) select e;
            return z.FirstOrDefault();
        }

        /// <summary>
        /// Returns the first job history row for the employee, or null; the query has no ordering,
        /// so when several rows exist the database decides which one comes back.
        /// </summary>
        public HR_JOB_HISTORY GetEmployeeJobById(int id)
        {
            this.jobhis = new Repository<HR_JOB_HISTORY>(this.context);
            IQueryable<HR_JOB_HISTORY> z = from e in this.jobhis.GetAll() where (e.JH_EMPNBR == id) select e;
            return z.FirstOrDefault();
        }
        
        /// <summary>
        /// All project codes, sorted by description.
        /// </summary>
        public List<HR_PROJECT_CODE> GetAccounts()
        {
            this.acc = new Repository<HR_PROJECT_CODE>(this.context);
            IQueryable<HR_PROJECT_CODE> z = from p in this.acc.GetAll() orderby p.DESCRIPTION select p;
            return z.ToList();
        }

        /// <summary>
        /// All departments, sorted by DF_NAME.
        /// </summary>
        public List<HRDEPT> GetDepartments()
        {
            this.dept = new Repository<HRDEPT>(this.context);
            IQueryable<HRDEPT> z = from p in this.dept.GetAll() orderby p.DF_NAME select p;
            return z.ToList();
        }

        /// <summary>
        /// Returns REPEAT from the HR_COMP_PRIORITY row matching the template and reason key, or 0
        /// when no row matches or REPEAT is null. SingleOrDefault throws when more than one
        /// distinct row matches, and the catch passes that exception on to the caller.
        /// </summary>
        public int GetNumberOfRepeats(int templateid, string reason)
        {
            IQueryable<HR_COMP_PRIORITY> q;
            HR_COMP_PRIORITY cp;

            try
            {
                this.template = new Repository<HR_COMP_PRIORITY>(this.context);
                q = (from t in this.template.GetAll() where t.TP_TEMPLATE == templateid && t.TB_KEY == reason select t).Distinct();
                if (q == null)
                    return 0;
                cp = q.SingleOrDefault<HR_COMP_PRIORITY>();
                if (cp == null)
                    return 0;
                if (cp.REPEAT.HasValue)
                    return cp.REPEAT.Value;
                else
                    return 0;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Counts the employee's rows for this template, reason and day and returns the count plus
        /// one, so two existing rows give 3. Only the date part of d is compared, so a d carrying a
        /// time of day still matches rows stored at midnight of that day.
        /// </summary>
        public int GetNextRepeatNumber(int empnbr, int templateid, DateTime d, string reason)
        {
            int? n;

            this.ts = new Repository<HR_TIMESHEET>(this.context);
            n = (from tt in this.ts.GetAll()
                 where
                     tt.AD_EMPNBR == empnbr
                     && tt.AD_TP == templateid
                     && tt.AD_DOA == d.Date
                     && tt.AD_REASON == reason
                 select tt).Count();
            if (!n.HasValue)
                return 1;
            else
                return n.Value + 1;
        }

        /// <summary>
        /// Distinct GL numbers with their descriptions; the same two values are also returned under
        /// the DF_NBR and DF_NAME aliases.
        /// </summary>
        public DataTable GetGL()
        {
            string sql;
            DBUtility db = new DBUtility();

            sql = @"SELECT DISTINCT GL_NO, GL_DESCR, 
                GL_NO as DF_NBR, GL_DESCR as DF_NAME FROM HRGL";
            return db.ExecuteReader(sql);
        }

        /// <summary>
        /// GL numbers linked to the department through HR_DEPTGL_MATRIX, returned as PROJECT_CODE
        /// and DESCRIPTION and ordered by description; deptno goes into the text through EscapeSql.
        /// </summary>
        public DataTable GetGLByDepartmentRalteDor(string deptno)
        {
            string sql;
            DBUtility db = new DBUtility();

            sql = "SELECT DISTINCT DG_GLNO AS PROJECT_CODE, GL_DESCR AS DESCRIPTION ";
            sql += "FROM HR_DEPTGL_MATRIX, HRGL WHERE DG_GLNO = GL_NO AND DG_DEPTNO ='" + EscapeSql(deptno) + "' ";
            sql += "ORDER BY GL_DESCR";
            return db.ExecuteReader(sql);
        }

        /// <summary>
        /// Static, so it needs no context; returns the first value DBUtility.ExecuteScalar gives
        /// for the department and code pair, cast to string.
        /// </summary>
        public static string GetGLByDepartmentRalteDorDesc(string deptno, string code)
        {
            string sql;
            DBUtility db = new DBUtility();

            sql = "SELECT DISTINCT GL_DESCR AS DESCRIPTION ";
            sql += "FROM HR_DEPTGL_MATRIX, HRGL WHERE DG_GLNO = GL_NO AND DG_DEPTNO ='" + EscapeSql(deptno) + "' ";
            sql += "AND DG_GLNO ='" + EscapeSql(code) + "' ";
            sql += "ORDER BY GL_DESCR";
            return (string)db.ExecuteScalar(sql);
        }

        /// <summary>
        /// Same filter as GetNextRepeatNumber, but it leaves out the row whose AD_ATT_ID is rid and
        /// returns the bare count. With three matching rows that include rid, the result is 2; this
        /// lets an edit of an existing row skip its own record.
        /// </summary>
        public int GetCountByReasonAndDate(int empnbr, int templateid, DateTime d, string reason, int rid)
        {
            int? n;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            n = (from tt in this.ts.GetAll()
                 where
                     tt.AD_EMPNBR == empnbr
                     && tt.AD_TP == templateid
                     && tt.AD_DOA == d.Date
                     && tt.AD_REASON == reason
                     && tt.AD_ATT_ID != rid
                 select tt).Count();
            if (!n.HasValue)
                return 0;
            else
                return n.Value;
        }

        /// <summary>
        /// HRTABL rows with tb_name 'ADRE' whose key appears in the template's HR_COMP_PRIORITY
        /// rows that have both TP_DISPLAY and TP_PUNCHINOUT non-zero, sorted by tb_desc. templateid
        /// is an int, so only digits enter the SQL text.
        /// </summary>
        public List<HRTABL> GetTSTemplateReasons(int templateid)
        {
            IEnumerable<HRTABL> q;
            this.tb = new Repository<HRTABL>(this.context);
            q = this.context.ExecuteQuery<HRTABL>
                            ("SELECT * FROM HRTABL where tb_name='ADRE' and tb_key in" +
                                "(" +
                                "SELECT TB_KEY FROM HR_COMP_PRIORITY where tp_template = " + templateid + "  " +
                                "AND TP_DISPLAY <> 0 AND TP_PUNCHINOUT <> 0 " +
                                ") order by tb_desc");
            return q.ToList();
        }

        /// <summary>
        /// Same as GetTSTemplateReasons but needs only TP_DISPLAY non-zero, so it includes reasons
        /// whether or not TP_PUNCHINOUT is set.
        /// </summary>
        public List<HRTABL> GetTemplateReasons(int templateid)
        {
            IEnumerable<HRTABL> q;
            this.tb = new Repository<HRTABL>(this.context);
            q = this.context.ExecuteQuery<HRTABL>
                            ("SELECT * FROM HRTABL where tb_name='ADRE' and tb_key in" +
                                "(" +
                                "SELECT TB_KEY FROM HR_COMP_PRIORITY where tp_template = " + templateid + "  " +
                                "AND TP_DISPLAY <> 0) order by tb_desc");
            return q.ToList();
        }

        /// <summary>
        /// Displayed reasons whose TP_PUNCHINOUT is null or zero, which is exactly the displayed
        /// set that GetTSTemplateReasons leaves out.
        /// </summary>
        public List<HRTABL> GetTemplateReasonsForST(int templateid)
        {
            IEnumerable<HRTABL> q;
            this.tb = new Repository<HRTABL>(this.context);
            q = this.context.ExecuteQuery<HRTABL>
                            ("SELECT * FROM HRTABL where tb_name='ADRE' and tb_key in" +
                                "(" +
                                "SELECT TB_KEY FROM HR_COMP_PRIORITY where tp_template = " + templateid + "  " +
                                "AND TP_DISPLAY <> 0 AND (TP_PUNCHINOUT IS NULL OR TP_PUNCHINOUT = 0)) order by tb_desc");
            return q.ToList();
        }

        //dashboard punchouts for employee
        public List<HR_TIMESHEET> GetEmployeePunchOuts(int empnbr)
        {
            IEnumerable<HR_TIMESHEET> q;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            q = this.context.ExecuteQuery<HR_TIMESHEET>(
                    @"SELECT AD_COMPNO
      ,AD_EMPNBR
      ,AD_DOA
      ,AD_REASON_TABL
      ,AD_REASON
      ,dbo.GetCodeDesc(AD_REASON,'ADRE') as REASON_DESC
      ,AD_ATT_ID
      ,AD_HRS
      ,AD_COMM
      ,AD_CHRGCODE
      ,AD_SHIFT
      ,AD_SUPER
      ,AD_INCID
      ,AD_SEN
      ,AD_JOB
      ,AD_SALARY
      ,AD_SALCD
      ,AD_DHRS
      ,AD_WHRS
      ,AD_ORG_TABL
      ,AD_ORG
      ,AD_INDICATOR
      ,AD_WCBNBR
      ,AD_FMLA
      ,AD_LDATE
      ,AD_LTIME
      ,AD_LUSER
      ,AD_EMELEA
      ,AD_POINT
      ,AD_UPLOAD
      ,AD_CALCHRS
      ,AD_DISCIPLINE_TABL
      ,AD_DISCIPLINE
      ,AD_HRS_REQ
      ,AD_APPROVED
      ,AD_PAYROLL_ID
      ,AD_GLNO
      ,AD_PPNBR
      ,AD_FNAME
      ,AD_SURNAME
      ,AD_PPSTART
      ,AD_PPEND
      ,dbo.GetProjectCodeDesc(AD_PROJECT_CODE) as AD_PROJECT_CODE
      ,AD_MACHINE_NUM
      ,AD_MACHINE_HRS
      ,AD_MACHINE_RATE
      ,AD_GENERIC_COMMENTS
      ,AD_USERID
      ,AD_TP
      ,AD_REPEAT
      ,AD_BANKHRS_EXP
      ,AD_CONSUMED
	  ,AD_PUNCHIN
	  ,AD_PUNCHOUT
  FROM HR_TIMESHEET WHERE 
  AD_PUNCHIN IS NOT NULL AND AD_PUNCHOUT IS NOT NULL 
  AND AD_EMPNBR = " + empnbr + " ORDER BY AD_DOA DESC");
            return q.ToList();
        }

        //dashboard punches for employee
        public List<HR_TIMESHEET> GetEmployeePunches(int empnbr)
        {
            IEnumerable<HR_TIMESHEET> q;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            q = this.context.ExecuteQuery<HR_TIMESHEET>(
                    @"SELECT AD_COMPNO
      ,AD_EMPNBR
      ,AD_DOA
      ,AD_REASON_TABL
      ,AD_REASON
      ,dbo.GetCodeDesc(AD_REASON,'ADRE') as REASON_DESC
      ,AD_ATT_ID
      ,AD_HRS
      ,AD_COMM
      ,AD_CHRGCODE
      ,AD_SHIFT
      ,AD_SUPER
      ,AD_INCID
      ,AD_SEN
      ,AD_JOB
      ,AD_SALARY
      ,AD_SALCD
      ,AD_DHRS
      ,AD_WHRS
      ,AD_ORG_TABL
      ,AD_ORG
      ,AD_INDICATOR
      ,AD_WCBNBR
      ,AD_FMLA
      ,AD_LDATE
      ,AD_LTIME
      ,AD_LUSER
      ,AD_EMELEA
      ,AD_POINT
      ,AD_UPLOAD
      ,AD_CALCHRS
      ,AD_DISCIPLINE_TABL
      ,AD_DISCIPLINE
      ,AD_HRS_REQ
      ,AD_APPROVED
      ,AD_PAYROLL_ID
      ,AD_GLNO
      ,AD_PPNBR
      ,AD_FNAME
      ,AD_SURNAME
      ,AD_PPSTART
      ,AD_PPEND
      ,dbo.GetProjectCodeDesc(AD_PROJECT_CODE)  as AD_PROJECT_CODE
      ,AD_MACHINE_NUM
      ,AD_MACHINE_HRS
      ,AD_MACHINE_RATE
      ,AD_GENERIC_COMMENTS
      ,AD_USERID
      ,AD_TP
      ,AD_REPEAT
      ,AD_BANKHRS_EXP
      ,AD_CONSUMED
	  ,AD_PUNCHIN
	  ,AD_PUNCHOUT
  FROM HR_TIMESHEET WHERE 
  AD_PUNCHIN IS NOT NULL 
  AND AD_EMPNBR = " + empnbr + " ORDER BY AD_DOA DESC");
            return q.ToList();
        }

        /// <summary>
        /// Completed punches for one employee, template and day, with d sent as yyyy-MM-dd text.
        /// Unlike the dashboard queries, AD_REASON itself is replaced here by its description from
        /// dbo.GetCodeDesc.
        /// </summary>
        public List<HR_TIMESHEET> GetPunchOuts(DateTime d, int templateid, int empnbr)
        {
            IEnumerable<HR_TIMESHEET> q;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            q = this.context.ExecuteQuery<HR_TIMESHEET>(
                    @"SELECT AD_COMPNO
      ,AD_EMPNBR
      ,AD_DOA
      ,AD_REASON_TABL
      ,dbo.GetCodeDesc(AD_REASON,'ADRE') as AD_REASON
      ,AD_ATT_ID
      ,AD_HRS
      ,AD_COMM
      ,AD_CHRGCODE
      ,AD_SHIFT
      ,AD_SUPER
      ,AD_INCID
      ,AD_SEN
      ,AD_JOB
      ,AD_SALARY
      ,AD_SALCD
      ,AD_DHRS
      ,AD_WHRS
      ,AD_ORG_TABL
      ,AD_ORG
      ,AD_INDICATOR
      ,AD_WCBNBR
      ,AD_FMLA
      ,AD_LDATE
      ,AD_LTIME
      ,AD_LUSER
      ,AD_EMELEA
      ,AD_POINT
      ,AD_UPLOAD
      ,AD_CALCHRS
      ,AD_DISCIPLINE_TABL
      ,AD_DISCIPLINE
      ,AD_HRS_REQ
      ,AD_APPROVED
      ,AD_PAYROLL_ID
      ,AD_GLNO
      ,AD_PPNBR
      ,AD_FNAME
      ,AD_SURNAME
      ,AD_PPSTART
      ,AD_PPEND
	  , dbo.GetProjectCodeDesc(AD_PROJECT_CODE)  as AD_PROJECT_CODE
      ,AD_MACHINE_NUM
      ,AD_MACHINE_HRS
      ,AD_MACHINE_RATE
      ,AD_GENERIC_COMMENTS
      ,AD_USERID
      ,AD_TP
      ,AD_REPEAT
      ,AD_BANKHRS_EXP
      ,AD_CONSUMED
	  ,AD_PUNCHIN
	  ,AD_PUNCHOUT
  FROM HR_TIMESHEET WHERE 
  AD_DOA='" + d.ToString("yyyy-MM-dd") + "' AND AD_TP=" + templateid + @" AND AD_PUNCHIN IS NOT NULL 
  AND AD_PUNCHOUT IS NOT NULL 
  AND AD_EMPNBR = " + empnbr);
            return q.ToList();
        }
        
        //actual punches for supervisor approval
        public List<HR_TIMESHEET> GetMissedPunchOuts(DateTime PPS, DateTime ppe, int templateid, int empnbr, string where)
        {
            IEnumerable<HR_TIMESHEET> t;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            string q = @" 
 SELECT AD_COMPNO
      ,AD_EMPNBR
      ,AD_DOA
      ,AD_REASON_TABL, dbo.GetCodeDesc(AD_REASON,'ADRE') as  AD_REASON
      ,AD_ATT_ID
      ,AD_HRS
      ,AD_COMM
      ,AD_CHRGCODE
      ,AD_SHIFT
      ,AD_SUPER
      ,AD_INCID
      ,AD_SEN
      ,AD_JOB
      ,AD_SALARY
      ,AD_SALCD
      ,AD_DHRS
      ,AD_WHRS
      ,AD_ORG_TABL
      ,AD_ORG
      ,AD_INDICATOR
      ,AD_WCBNBR
      ,AD_FMLA
      ,AD_LDATE
      ,AD_LTIME
      ,AD_LUSER
      ,AD_EMELEA
      ,AD_POINT
      ,AD_UPLOAD
      ,AD_CALCHRS
      ,AD_DISCIPLINE_TABL
      ,AD_DISCIPLINE
      ,AD_HRS_REQ
      ,AD_APPROVED
      ,AD_PAYROLL_ID
      ,AD_GLNO
      ,AD_PPNBR
      ,AD_FNAME
      ,AD_SURNAME
      ,AD_PPSTART
      ,AD_PPEND
      ,AD_PROJECT_CODE
      ,AD_MACHINE_NUM
      ,AD_MACHINE_HRS
      ,AD_MACHINE_RATE
      ,AD_GENERIC_COMMENTS
      ,AD_USERID
      ,AD_TP
      ,AD_REPEAT
      ,AD_BANKHRS_EXP
      ,AD_CONSUMED
	  ,AD_PUNCHIN
	  ,AD_PUNCHOUT
	  , HREMP.ED_SURNAME + ', ' +HREMP.ED_FNAME as AD_FNAME
  FROM HR_TIMESHEET Att, HREMP 
  WHERE 
  HREMP.ED_EMPNBR = Att.AD_EMPNBR and
  AD_PUNCHIN IS NOT NULL AND AD_PUNCHOUT IS NULL ";
            //where will contain which pp they are all withing
            if (where.Length > 0)
            {
                // The caller's text is appended as-is after AND, so it must be a complete SQL
                // condition over HR_TIMESHEET Att and HREMP.
                q += " AND " + where;
            }
            else
            {
                // With no where text, the list narrows to the single employee.
                q += " and ED_EMPNBR = " + empnbr;
            }
            t = this.context.ExecuteQuery<HR_TIMESHEET>(q);
            if (t == null)
                return null;
            return t.ToList();
        }

        /// <summary>
        /// Loads the stored row by AD_ATT_ID and builds the punch-out from the date of t.AD_PUNCHIN
        /// plus the time of t.AD_PUNCHOUT; both must have values, or .Value throws. The text is
        /// parsed back under the current culture, so that culture must read month-first dates, and
        /// ToShortTimeString drops seconds.
        /// </summary>
        public int UpdatePunchOut(HR_TIMESHEET t)
        {
            TimeSpan duration;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            HR_TIMESHEET old = this.ts.GetById(t.AD_ATT_ID);
            DateTime? dout = DateTime.Parse(t.AD_PUNCHIN.Value.ToString("MM/dd/yyyy") + " " + t.AD_PUNCHOUT.Value.ToShortTimeString());
            // An out time earlier than the in time is taken as the next day: in at 22:00 and out
            // at 06:30 on day D gives 06:30 on D+1, so the duration is 8.5 hours.
            if (dout.Value < t.AD_PUNCHIN.Value)
                dout = dout.Value.AddDays(1);
            // Only the punch-out is written back; the stored AD_PUNCHIN stays as it was, while the
            // hours below are measured from the punch-in passed in on t.
            old.AD_PUNCHOUT = dout;

            duration = (dout.Value).Subtract(t.AD_PUNCHIN.Value);
            // Hours are rounded to two decimals and stored in both AD_HRS and AD_HRS_REQ, e.g. 7 h
            // 20 min gives 7.33.
            old.AD_HRS = Convert.ToDecimal(Math.Round(duration.TotalHours, 2));
            old.AD_HRS_REQ = Convert.ToDecimal(Math.Round(duration.TotalHours, 2));
            // Audit fields: date without time, short time text, and the user from t.
            old.AD_LDATE = DateTime.Now.Date;
            old.AD_LTIME = DateTime.Now.ToShortTimeString();
            old.AD_LUSER = t.AD_LUSER;
            // The comment text is rebuilt from the stored punch-in and the new punch-out.
            old.AD_COMM = "Punched In: " + old.AD_PUNCHIN.Value.ToShortTimeString() + "\nPunched out: " + old.AD_PUNCHOUT.Value.ToShortTimeString();
            // Commits every pending change on the shared context; the method returns 1 whenever no
            // exception is thrown.
            this.ts.SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Edits a stored row from t: both times are rebuilt on t.AD_DOA's date, and each is
        /// applied only when t supplies it. Date and reason are always overwritten, and hours are
        /// recomputed only when a punch-out is given and a punch-in exists, stored or new.
        /// </summary>
        public int UpdatePunchData(HR_TIMESHEET t)
        {
            TimeSpan tts;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            HR_TIMESHEET old = this.ts.GetById(t.AD_ATT_ID);

            DateTime? dout = null;
            DateTime? din = null;
            if (t.AD_PUNCHOUT != null)
                dout = DateTime.Parse(t.AD_DOA.ToString("MM/dd/yyyy") + " " + t.AD_PUNCHOUT.Value.ToShortTimeString());
            if (t.AD_PUNCHIN != null)
                din = DateTime.Parse(t.AD_DOA.ToString("MM/dd/yyyy") + " " + t.AD_PUNCHIN.Value.ToShortTimeString());

            old.AD_DOA = t.AD_DOA;
            old.AD_REASON = t.AD_REASON;
            if (din != null)
                old.AD_PUNCHIN = din.Value;
            if (dout != null)
            {
                // The roll-forward compares against the punch-in just written when one was
                // supplied: with DOA day D, in 23:00 and out 01:15, out becomes 01:15 on D+1 and
                // the hours become 2.25.
                if (old.AD_PUNCHIN != null && dout.Value < old.AD_PUNCHIN.Value)
                    dout = dout.Value.AddDays(1);
                old.AD_PUNCHOUT = dout.Value;
                if (old.AD_PUNCHIN != null)
                {
                    tts = (dout.Value).Subtract((old.AD_PUNCHIN.Value));
                    old.AD_HRS = Convert.ToDecimal(Math.Round(tts.TotalHours, 2));
                    old.AD_HRS_REQ = Convert.ToDecimal(Math.Round(tts.TotalHours, 2));
                }
            }
            
            old.AD_LDATE = DateTime.Now.Date;
            old.AD_LTIME = DateTime.Now.ToShortTimeString();
            old.AD_LUSER = t.AD_LUSER;
            // AD_COMM is rewritten only when both times now exist; otherwise the previous comment
            // text stays.
            if (old.AD_PUNCHIN != null && old.AD_PUNCHOUT != null)
            {
                old.AD_COMM = "Punched In: " + old.AD_PUNCHIN.Value.ToShortTimeString() + "\nPunched out: " + old.AD_PUNCHOUT.Value.ToShortTimeString();
            }
            this.ts.SubmitChanges();
            return 1;
        }
        
        /// <summary>
        /// Loads the row by AD_ATT_ID, marks it for deletion and commits straight away; it returns
        /// 1 whenever no exception is thrown.
        /// </summary>
        public int DeletePunchOut(HR_TIMESHEET t)
        {
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            HR_TIMESHEET del = this.ts.GetById(t.AD_ATT_ID);
            this.ts.DeleteOnSubmit(del, false);
            this.ts.SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Inserts t as given after filling AD_COMM, so both punch times must have values. Hours
        /// are not computed here, so AD_HRS is whatever the caller set on t.
        /// </summary>
        public int AddPunchInOut(HR_TIMESHEET t)
        {
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            t.AD_COMM = "Punched In: " + t.AD_PUNCHIN.Value.ToShortTimeString() + "\nPunched out: " + t.AD_PUNCHOUT.Value.ToShortTimeString();
            this.ts.InsertOnSubmit(t);
            this.ts.SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Counts the rows GetThisPeriodsMissedPunchOuts returns, with null treated as 0.
        /// </summary>
        public int GetMissedPunchOutsCount(DateTime PPS, DateTime ppe, int templateid, int empnbr, string where)
        {
            List<HR_TIMESHEET> t;
            t = GetThisPeriodsMissedPunchOuts(PPS, ppe, templateid, empnbr, where);
            if (t == null)
                return 0;
            return t.Count();
        }

        /// <summary>
        /// Returns the open punch for the employee, template and day with the highest AD_ATT_ID, or
        /// null when none exists. Any failure is rethrown as a new Exception whose message joins
        /// the original message, its stack trace and the SQL text.
        /// </summary>
        public HR_TIMESHEET GetPunchLastIn(DateTime d, int templateid, int empnbr)
        {
            string sql = "";
            try
            {
                this.ts = new Repository<HR_TIMESHEET>(this.context);
                sql = "SELECT top 1 * FROM HR_TIMESHEET WHERE AD_DOA='" + d.ToString("yyyy-MM-dd") + "' AND AD_TP=" + templateid + " AND AD_PUNCHIN IS NOT NULL AND AD_PUNCHOUT IS NULL AND AD_EMPNBR = " + empnbr + " order by AD_ATT_ID desc";
                IEnumerable<HR_TIMESHEET> det = this.context.ExecuteQuery<HR_TIMESHEET>(
                    sql
                    );
                if (det == null)
                    return null;
                List<HR_TIMESHEET> det2 = det.ToList();
                if (det2.Count() == 0)
                    return null;
                return det2.First();
            }
            catch(Exception ex)
            {
                throw new Exception(ex.Message + " - " + ex.StackTrace + " - " + sql);
            }
        }

        /// <summary>
        /// Runs caller-supplied SQL that must yield HR_PAYPERIOD rows, then picks in memory the
        /// first period whose start and end dates enclose d's date. First throws when none matches,
        /// and a row with null PP_START or PP_END throws in the filter, since .Value is read.
        /// </summary>
        public List<string> GetPPDatesByQuery(string sql, DateTime d)
        {
            IEnumerable<HR_PAYPERIOD> t;
            IEnumerable<HR_PAYPERIOD> dd;
            HR_PAYPERIOD ppi;
            DateTime? ps, pe;
            t = this.context.ExecuteQuery<HR_PAYPERIOD>(
                sql
            );
            if (t == null)
                return null;
            dd = t.Where(p => d.Date >= p.PP_START.Value.Date && d.Date <= p.PP_END.Value.Date);

            ppi = dd.First();
            ps = ppi.PP_START;
            pe = ppi.PP_END;
            List<string> l = new List<string>();
            if (ps != null && pe != null)
            {
                // Inclusive of both ends: a period from day 1 to day 14 yields 14 strings in the
                // "MMMM dd, yyyy" form.
                while (ps <= pe)
                {
                    l.Add(ps.Value.ToString("MMMM dd, yyyy"));
                    ps = ps.Value.AddDays(1);
                }
            }
            return l;
        }

        /// <summary>
        /// Same expansion, but the period is found in the database through the repository, and d is
        /// compared with its time of day. If PP_END holds midnight, a d later on the end day falls
        /// outside and First throws.
        /// </summary>
        public List<string> GetPPDates(DateTime d)
        {
            IQueryable<HR_PAYPERIOD> z;
            HR_PAYPERIOD ppi;
            DateTime? ps, pe;
            this.pp = new Repository<HR_PAYPERIOD>(this.context);
            z = from p in this.pp.GetAll() where d >= p.PP_START && d <= p.PP_END select p;

            ppi = z.First();
            ps = ppi.PP_START;
            pe = ppi.PP_END;
            List<string> l = new List<string>();
            if (ps != null && pe != null)
            {
                while (ps <= pe)
                {
                    l.Add(ps.Value.ToString("MMMM dd, yyyy"));
                    ps = ps.Value.AddDays(1);
                }
            }
            return l;
        }
        /// <summary>
        /// Lists every day from fd to td inclusive in the "MMMM dd, yyyy" form; with showweekend
        /// false, days that Helpers.IsWeekEnd flags are skipped. An fd later than td yields an
        /// empty list.
        /// </summary>
        public List<string> GetPPDates(DateTime fd, DateTime td, int ppid, bool showweekend = true)
        {
            List<string> l = new List<string>();
            while (fd <= td)
            {
                if (!showweekend)
                {
                    if (!Helpers.IsWeekEnd(fd))
                        l.Add(fd.ToString("MMMM dd, yyyy"));
                }
                else
                {
                    l.Add(fd.ToString("MMMM dd, yyyy"));
                }
                fd = fd.AddDays(1);
            }
            return l;
        }

        /// <summary>
        /// Returns start and end in the current culture's short date form ("d") and then PP_NBR,
        /// three strings in all. The list is empty when any of the three is null, and First throws
        /// when no period holds d.
        /// </summary>
        public List<string> GetPayPeriodInfo(DateTime d)
        {
            IQueryable<HR_PAYPERIOD> z;
            HR_PAYPERIOD ppi;
            DateTime? ps, pe;
            int? pp;
            this.pp = new Repository<HR_PAYPERIOD>(this.context);
            z = from p in this.pp.GetAll() where d >= p.PP_START && d <= p.PP_END select p;
            ppi = z.First();
            ps = ppi.PP_START;
            pe = ppi.PP_END;
            pp = ppi.PP_NBR;
            List<string> l = new List<string>();
            if (ps != null && pe != null && pp != null)
            {
                l.Add(ps.Value.ToString("d"));
                l.Add(pe.Value.ToString("d"));
                l.Add(pp.Value.ToString());
            }
            return l;
        }

        /// <summary>
        /// Like the overload above, but over caller-supplied SQL, with PP_ID added as a fourth
        /// string.
        /// </summary>
        public List<string> GetPayPeriodInfo(string sql, DateTime d)
        {
            IEnumerable<HR_PAYPERIOD> t;
            IEnumerable<HR_PAYPERIOD> tt;
            HR_PAYPERIOD ppi;
            DateTime? ps, pe;
            int? pp;
            int ppid;

            try
            {
                t = this.context.ExecuteQuery<HR_PAYPERIOD>(
                    sql
                );
                if (t == null)
                    return null;
                tt = t.Where(p => d.Date >= p.PP_START.Value.Date && d.Date <= p.PP_END.Value.Date);

                ppi = tt.First();
                ps = ppi.PP_START;
                pe = ppi.PP_END;
                pp = ppi.PP_NBR;
                ppid = ppi.PP_ID;
                List<string> l = new List<string>();
                if (ps != null && pe != null && pp != null)
                {
                    l.Add(ps.Value.ToString("d"));
                    l.Add(pe.Value.ToString("d"));
                    l.Add(pp.Value.ToString());
                    l.Add(ppid.ToString());
                }
                return l;
            }
            catch (Exception)
            {
                // On any failure the SQL is upper-cased and a year filter equal to the current
                // year, written with or without spaces around "=", is swapped for a subquery that
                // picks the PP_YEAR of the period containing today. The whole lookup then runs
                // again, and a second failure goes to the caller.
                sql = sql.ToUpper().Replace
                    ("PP_YEAR=" + DateTime.Now.Year,
                    "PP_YEAR = (SELECT DISTINCT TOP 1  PP_YEAR FROM HR_PAYPERIOD WHERE GETDATE() BETWEEN PP_START AND PP_END)");
                sql = sql.ToUpper().Replace("PP_YEAR = " +
                        DateTime.Now.Year, "PP_YEAR = (SELECT DISTINCT TOP 1  PP_YEAR FROM HR_PAYPERIOD WHERE GETDATE() BETWEEN PP_START AND PP_END)");

                t = this.context.ExecuteQuery<HR_PAYPERIOD>(
                   sql
                );

                if (t == null)
                    return null;
                tt = t.Where(p => d.Date >= p.PP_START.Value.Date && d.Date <= p.PP_END.Value.Date);

                ppi = tt.First();
                ps = ppi.PP_START;
                pe = ppi.PP_END;
                pp = ppi.PP_NBR;
                ppid = ppi.PP_ID;


                List<string> l = new List<string>();
                if (ps != null && pe != null && pp != null)
                {
                    l.Add(ps.Value.ToString("d"));
                    l.Add(pe.Value.ToString("d"));
                    l.Add(pp.Value.ToString());
                    l.Add(ppid.ToString());
                }
                return l;
            }
        }

        /// <summary>
        /// Marks the punch outs of a particular employee for the given pay period as uploaded
        /// so that they appear in Approve TS.
        /// </summary>
        /// <param name="empnbr"></param>
        /// <param name="ppnbr"></param>
        /// <param name="pps"></param>
        /// <param name="ppe"></param>
        /// <param name="userid"></param>
        public void SubmitPunchOuts(int empnbr, int? ppnbr, DateTime pps, DateTime ppe, string userid)
        {
            IQueryable<HR_TIMESHEET> q;
            List<HR_TIMESHEET> u;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            q = from r in this.ts.GetAll() where r.AD_EMPNBR == empnbr && r.AD_PPNBR == ppnbr && r.AD_PPSTART.Value.Date == pps.Date && r.AD_PPEND.Value.Date == ppe.Date select r;
            u = q.ToList();
            foreach (HR_TIMESHEET r in u)
            {
                r.AD_UPLOAD = "Y";
                r.AD_LDATE = DateTime.Now;
                r.AD_LTIME = DateTime.Now.ToShortTimeString();
                r.AD_LUSER = userid;
            }
            this.context.SubmitChanges();
        }

        /// <summary>
        /// Submits the timesheet for a particular employee for the given pay period.
        /// Changes the time records to Uploaded so that they appear in Approve TS
        /// and clears their approval.
        /// </summary>
        /// <param name="empnbr"></param>
        /// <param name="ppnbr"></param>
        /// <param name="pps"></param>
        /// <param name="ppe"></param>
        /// <param name="userid"></param>
        /// <returns></returns>
        public static bool SubmitTimesheet(int empnbr, int? ppnbr, DateTime pps, DateTime ppe, string userid)
        {
            var context = new INFOHRDBDataContext();
            try
            {
                IRepository<HR_TIMESHEET> ts = new Repository<HR_TIMESHEET>(context);
                IQueryable<HR_TIMESHEET> q;
                q = from r in ts.GetAll() where r.AD_EMPNBR == empnbr && r.AD_PPNBR == ppnbr && r.AD_PPSTART.Value.Date == pps.Date && r.AD_PPEND.Value.Date == ppe.Date select r;
                List<HR_TIMESHEET> u = q.ToList();
                foreach (HR_TIMESHEET r in u)
                {
                    r.AD_UPLOAD = "Y";
                    r.AD_LDATE = DateTime.Now;
                    r.AD_LTIME = DateTime.Now.ToShortTimeString();
                    r.AD_LUSER = userid;
                    r.AD_APPROVED = null;// supervisor must approve
                }
                context.SubmitChanges();
                return true;
            }
            finally
            {
                if (context != null)
                    context.Dispose();
            }
        }

        /// <summary>
        /// Returns missed punch outs for a specific employee for the selected pay period.
        /// </summary>
        /// <param name="PPS"></param>
        /// <param name="ppe"></param>
        /// <param name="templateid"></param>
        /// <param name="empnbr"></param>
        /// <param name="where"></param>
        /// <returns></returns>
        public List<HR_TIMESHEET> GetThisPeriodsMissedPunchOuts(DateTime PPS, 
            DateTime ppe, int templateid, int empnbr, string where)
        {
            string sql;
            IEnumerable<HR_TIMESHEET> t;
            this.ts = new Repository<HR_TIMESHEET>(this.context);
            sql = @" 
 SELECT AD_COMPNO
      ,AD_EMPNBR
      ,AD_DOA
      ,AD_REASON_TABL
	  ,dbo.GetCodeDesc(AD_REASON,'ADRE') as  AD_REASON
      ,AD_ATT_ID
      ,AD_HRS
      ,AD_COMM
      ,AD_CHRGCODE
      ,AD_SHIFT
      ,AD_SUPER
      ,AD_INCID
      ,AD_SEN
      ,AD_JOB
      ,AD_SALARY
      ,AD_SALCD
      ,AD_DHRS
      ,AD_WHRS
      ,AD_ORG_TABL
      ,AD_ORG
      ,AD_INDICATOR
      ,AD_WCBNBR
      ,AD_FMLA
      ,AD_LDATE
      ,AD_LTIME
      ,AD_LUSER
      ,AD_EMELEA
      ,AD_POINT
      ,AD_UPLOAD
      ,AD_CALCHRS
      ,AD_DISCIPLINE_TABL
      ,AD_DISCIPLINE
      ,AD_HRS_REQ
      ,AD_APPROVED
      ,AD_PAYROLL_ID
      ,AD_GLNO
      ,AD_PPNBR
      ,AD_FNAME
      ,AD_SURNAME
      ,AD_PPSTART
      ,AD_PPEND
      ,AD_PROJECT_CODE
      ,AD_MACHINE_NUM
      ,AD_MACHINE_HRS
      ,AD_MACHINE_RATE
      ,AD_GENERIC_COMMENTS
      ,AD_USERID
      ,AD_TP
      ,AD_REPEAT
      ,AD_BANKHRS_EXP
      ,AD_CONSUMED
	  ,AD_PUNCHIN
	  ,AD_PUNCHOUT
	  , HREMP.ED_SURNAME + ', ' +HREMP.ED_FNAME as AD_FNAME
  FROM HR_TIMESHEET Att, HREMP 
  WHERE 
  HREMP.ED_EMPNBR = Att.AD_EMPNBR and
  AD_PUNCHIN IS NOT NULL AND AD_PUNCHOUT IS NULL ";
            // AD_PPSTART must be on or after PPS and AD_PPEND on or before ppe, so a row whose
            // period only partly overlaps the range is left out.
            sql += " AND AD_PPSTART >='" + Helpers.UniversalDate(PPS) +
                "' AND AD_PPEND <= '" + Helpers.UniversalDate(ppe) + "' AND AD_TP = " + templateid;
            //where will contain which pp they are all withing
            if (where.Length > 0)
            {
                // Appended verbatim after AND; the caller's text decides which employees appear.
                sql += " AND " + where;
            }
            else
            {
                sql += " and ED_EMPNBR = " + empnbr;
            }
            t = this.context.ExecuteQuery<HR_TIMESHEET>(
                sql
            );
            if (t == null)
                return null;
            return t.ToList();
        }
    }
}
