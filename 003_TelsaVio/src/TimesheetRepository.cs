/*
 * Reads, edits and deletes HR_TIMESHEET rows for one employee's pay period, and totals their
 * hours. Each constructor sets up a data context in one of three ways: it creates one, takes one
 * from the caller (also passed to the base repository), or builds one from a connection string.
 * Some constructors also load the period's rows into Timesheet straight away. GetTimesheet is the
 * shared filter that the hour-total methods narrow in memory, while GetSumOfPayperiod builds raw
 * SQL and adds a second sum from HR_ATTENDANCE. Dispose disposes the context, including one
 * supplied by the caller.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class TimesheetRepository : Repository<HR_TIMESHEET>, IDisposable
    {
        /// <summary>
        /// Context used for raw SQL and Attach; the base repository receives it only in the
        /// constructors that take a context, the others rely on the base default constructor.
        /// </summary>
        private INFOHRDBDataContext _ctx;
        /// <summary>
        /// Stays null unless a pay-period constructor or the Timesheet setter fills it.
        /// </summary>
        private List<HR_TIMESHEET> _ts = null;
        private IntPtr handle;
        private bool disposed;
        
        #region "Constructor/Destructor"
        public TimesheetRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        public TimesheetRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            // With tracking off, LINQ to SQL refuses SubmitChanges, so this instance is for reads
            // only; the flag must be set before any query runs on the context.
            if (readonlydb) _ctx.ObjectTrackingEnabled = false;
        }
        public TimesheetRepository(INFOHRDBDataContext ctx):base(ctx)
        {
            // Base and _ctx get the same context, so base operations and raw queries see the same
            // entities and one SubmitChanges covers both.
            SetContext(ctx);
        }
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }
        public TimesheetRepository(INFOHRDBDataContext ctx, int empnbr, DateTime pps, DateTime ppe, int ppnbr, int template)
            : base(ctx)
        {
            SetContext(ctx);
            // The rows are loaded once here, so later database changes are not reflected in
            // Timesheet.
            this.Timesheet = this.GetTimesheet("", "", empnbr, pps, ppe, ppnbr, template);
        }
        public TimesheetRepository(int empnbr, DateTime pps, DateTime ppe, int ppnbr, int template)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            this.Timesheet = this.GetTimesheet("", "", empnbr, pps, ppe, ppnbr, template);
        }
        public List<HR_TIMESHEET> Timesheet
        {
            get { return _ts; }
            set { _ts = value; }
        }
        public TimesheetRepository(string connection)
        {
            _ctx = new INFOHRDBDataContext(connection);
        }
        #endregion

        #region "Timesheet"

           public bool CheckTimesheet(int rid)
           {
               HR_TIMESHEET ahr = this.GetById(rid);
               if (ahr == null) return false;
               return true;
           }

           
           /// <summary>
           /// Dates are compared by .Date, so times are ignored: with pps of 1 March 10:00, a row
           /// starting 1 March 00:00 still matches. The row's pay-period start and end must both
           /// lie inside pps..ppe, and rows with AD_HRS of 9999 are dropped.
           /// </summary>
           public List<HR_TIMESHEET> GetTimesheet(string serial, string userid, int empnbr, DateTime pps, DateTime ppe, int ppnbr, int template)
           {
               var T = from a in GetAll()
                       where a.AD_EMPNBR == empnbr
                       && a.AD_PPSTART.Value.Date >= pps.Date
                       && a.AD_PPEND.Value.Date <= ppe.Date
                       && a.AD_TP == template
                       && a.AD_PPNBR == ppnbr 
                       && a.AD_HRS != 9999
                       select a;

               if (T == null) return null;
               return T.ToList();
           }

           public List<HR_TIMESHEET> GetTimesheets(string serial, string userid, string where)
           {
               // The where text is placed verbatim after WHERE and must be a complete SQL
               // condition; results come back ordered by AD_SURNAME.
               string qry = "SELECT * FROM HR_TIMESHEET WHERE " + where + " order by AD_SURNAME";
               var T = _ctx.ExecuteQuery<HR_TIMESHEET>(qry);
               if (T == null) return null;
               return T.ToList();
           }

          

           /// <summary>
           /// Returns 1 on success; a failure surfaces as an exception from SubmitChanges rather
           /// than a return code.
           /// </summary>
           public int AddTimesheet(HR_TIMESHEET ts)
           {
               this.InsertOnSubmit(ts);
               this.SubmitChanges();
               return 1;
           }

            public int UpdateTimesheet(HR_TIMESHEET tts)
            {
               
                try
                {
                    // If no row has this id, ts is null, and the next line throws into the catch,
                    // which returns 0.
                    HR_TIMESHEET ts = this.GetById(tts.AD_ATT_ID);


                    // Flags and points are refreshed only when the reason changes; if the lookup
                    // finds no reason, the old flags remain.
                    if (tts.AD_REASON != ts.AD_REASON)
                    {
                        // The lookup uses a read-only repository that is disposed as soon as the
                        // reason is read.
                        using (MasterTRepository rep = new MasterTRepository(true))
                        {
                            HRTABL Reason = rep.GetReason(tts.AD_REASON, "ADRE");
                            if (Reason != null)
                            {
                                ts.AD_EMELEA = Reason.EmergencyFlag;
                                ts.AD_INDICATOR = Reason.IncentiveFlag;
                                ts.AD_SEN = Reason.SeniorityFlag;
                                ts.AD_POINT = (decimal)Reason.Points;
                            }
                        }
                    }
                    ts.AD_REASON = tts.AD_REASON;
                    ts.AD_HRS = tts.AD_HRS;
                    // The required hours are overwritten with the same value as the hours.
                    ts.AD_HRS_REQ = tts.AD_HRS;
                    this.SubmitChanges();
                }
                catch (Exception blank)
                {
                    return 0;
                }
                return 1;
            }

           /// <summary>
           /// There is no catch here, so a missing id or a failed submit throws to the caller.
           /// </summary>
           public int DeleteTimesheet(int Timesheetid)
           {
               HR_TIMESHEET rd = this.GetById(Timesheetid);
               this.DeleteOnSubmit(rd,false);
               this.SubmitChanges();
               return 1;
           }

           /// <summary>
           /// First deletes the copy loaded by id. If that throws, it attaches the passed entity
           /// and deletes it instead. Returns 0 only when the second attempt also fails.
           /// </summary>
           public int DeleteTimesheet(HR_TIMESHEET ts)
           {
               bool deleted = false;
               try
               {
                   HR_TIMESHEET ts2 = this.GetById(ts.AD_ATT_ID);
                   this.DeleteOnSubmit(ts2,false);
                   this.SubmitChanges();
                   deleted = true;
               }
               catch (Exception blank)
               {
               }
               try
               {
                   if (!deleted)
                   {
                       // Attach lets the context delete an entity it did not load itself.
                       _ctx.HR_TIMESHEETs.Attach(ts);
                       this.DeleteOnSubmit(ts,false);
                       this.SubmitChanges();
                   }
               }
               catch (Exception blank)
               {
                   return 0;
               }

               return 1;
           }
           /// <summary>
           /// Every matching row is queued and then removed with a single SubmitChanges; the return
           /// value is the number of rows queued.
           /// </summary>
           public int DeleteTimesheet(int empnbr, DateTime pps, DateTime ppe, int ppnbr, int template)
           {
               List<HR_TIMESHEET> ts = this.GetTimesheet("", "", empnbr, pps, ppe, ppnbr, template);
               int cnt = 0;
               foreach (var r in ts)
               {
                   this.DeleteOnSubmit(r,false);
                   ++cnt;
               }
               this.SubmitChanges();
               return cnt;
           }

           /// <summary>
           /// Static and independent of the context, because it runs through DBUtility. Timesheet
           /// rows are matched by AD_DOA within pps..ppe, not by pay-period start and end. Example:
           /// 12.5 timesheet hours plus 8 attendance hours returns 20.5.
           /// </summary>
           public static double GetSumOfPayperiod(int empnbr, string excludeReasons, DateTime pps, DateTime ppe, int ppn, int templateid,string userid, string serial, string status)
           {
               DBUtility dbu = new DBUtility();
               object ob = null;

               string ss = "";
               ss = "SELECT  ISNULL(SUM(AD_HRS), 0 ) AS TOTAL " +
                          " FROM HR_TIMESHEET WHERE AD_EMPNBR = " + empnbr + "" +
                          " AND AD_DOA >= '" + Helpers.UniversalDate(pps) + "' " +
                          " AND AD_DOA <= '" + Helpers.UniversalDate(ppe) + "' " +
                          " AND AD_HRS <> 9999 " ;

               // excludeReasons goes inside NOT IN(...) unchanged, so it must already be a
               // comma-separated list of quoted SQL values; an empty string skips the filter.
               if (excludeReasons != "")
               {
                   ss = ss + " AND AD_REASON NOT IN(" + excludeReasons + ")";
               }
               ss = ss + " AND AD_TP = " + templateid + "";
               ss = ss + " AND AD_PPNBR = " + ppn + "";

               ob = dbu.ExecuteScalar(ss);

               // Attendance hours count only when the source is not 'TSAP' and the reason is
               // listed in HR_COMP_PRIORITY with TP_DISPLAY = 1 for this template.
               ss = "SELECT  ISNULL(SUM(AD_HRS), 0 ) AS TOTAL " +
                         " FROM HR_ATTENDANCE WHERE AD_EMPNBR = " + empnbr + " " +
                         " AND AD_SOURCE <> 'TSAP' " + 
                         " AND AD_DOA >= '" + Helpers.UniversalDate(pps) + "' " +
                         " AND AD_DOA <= '" + Helpers.UniversalDate(ppe) + "' " +
                         " AND AD_REASON IN(SELECT distinct [TB_KEY] FROM [HR_COMP_PRIORITY] where TP_DISPLAY = 1 and tp_template = " + templateid + ")";

               if (excludeReasons != "")
               {
                   ss = ss + " AND AD_REASON NOT IN(" + excludeReasons + ")";
               }

               // ISNULL makes each scalar 0 when no rows match, so both sums are numbers before
               // they are added.
               ob = Helpers.GetDouble(ob) + Helpers.GetDouble(dbu.ExecuteScalar(ss));
               return Convert.ToDouble(ob);
           
           }
           #endregion

        /// <summary>
           /// Get Total saved hours of all timesheet records by r_code
        /// </summary>
        /// <param name="rcode">reason code</param>
        /// <param name="rid">timesheet id for prevention for self compounding</param>
        public double TotalSavedHoursByReasonAndDay(int empnbr, string rcode, DateTime pps, DateTime ppe, int ppn, int templateid, int rid, string serial = "",  string userid = "")
        {

            // Excluding rid keeps the record being edited from counting against itself; only rows
            // that are not APPROVED are summed.
            decimal? hrtot = GetTimesheet(serial,userid,empnbr,pps,ppe,ppn,templateid)
                .Where(ts => ts.AD_APPROVED != "APPROVED" && ts.AD_REASON == rcode && ts.AD_ATT_ID != rid)
                .Select(ts => ts.AD_HRS).Sum();
   
            if (hrtot == null) return 0;
            return Helpers.GetDouble(hrtot.Value);
        }

        public double TotalSavedHoursOfOneDateByReasonAndDay(int empnbr, string rcode, DateTime pps, DateTime ppe, int ppn, int templateid, int rid, DateTime date, string serial = "", string userid = "")
        {
            // Same as above, but limited to rows whose AD_DOA falls on the given day.
            decimal? hrtot =
                    GetTimesheet(serial, userid, empnbr, pps, ppe, ppn, templateid)
               .Where(ts => ts.AD_APPROVED != "APPROVED" && ts.AD_REASON == rcode && ts.AD_ATT_ID != rid && ts.AD_DOA.Date == date.Date)
               .Select(ts => ts.AD_HRS).Sum();
            if (hrtot == null) return 0;
            return Helpers.GetDouble(hrtot.Value);
        }

        public double TotalSavedHoursOTCTBalance(int empnbr, DateTime pps, DateTime ppe, int ppn, int templateid, int rid, string serial = "", string userid = "")
        {
            // Hours with reasons starting "OT" minus hours with reasons starting "CT", both
            // unapproved and excluding rid. Example: 10 OT hours and 4 CT hours give 6.
            decimal? hrtot =
                GetTimesheet(serial, userid, empnbr, pps, ppe, ppn, templateid)
                .Where(ts => ts.AD_APPROVED != "APPROVED" && ts.AD_REASON.StartsWith("OT") && ts.AD_ATT_ID != rid)
                .Select(ts => ts.AD_HRS).Sum();
            double rotot = 0;
            double rctot = 0;
            if (hrtot != null) rotot = Helpers.GetDouble(hrtot.Value);
            // A second query is run, so the two sums may reflect different database states if rows
            // change in between.
            hrtot = GetTimesheet(serial, userid, empnbr, pps, ppe, ppn, templateid)
                .Where(ts => ts.AD_APPROVED != "APPROVED" && ts.AD_REASON.StartsWith("CT") && ts.AD_ATT_ID != rid)
                .Select(ts => ts.AD_HRS).Sum();
            if (hrtot != null) rctot = Helpers.GetDouble(hrtot.Value);
            return rotot - rctot;
        }

        #region IDisposable Members

        // Implement IDisposable.
        public void Dispose()
        {
            Dispose(true);
            // Cleanup is already done, so the finalizer does not need to run.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The context is disposed only on the explicit Dispose path; the finalizer path leaves
        /// managed objects alone but still marks the instance disposed.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                    _ctx.Dispose();
            }
            disposed = true;
        }
        // Use C# destructor syntax for finalization code.
        ~TimesheetRepository() { Dispose(false); }

        #endregion
    }
}
