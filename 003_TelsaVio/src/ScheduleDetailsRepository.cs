/*
 * Reads an employee's scheduled-hour rows over a date range and condenses them into a
 * ScheduleDetails summary keyed by date. It then uses that summary to total hours with optional
 * holiday and weekend exclusions, spread a requested hour total over the kept days, check per-day
 * limits and render HTML reports. GetScheduleDetails stores its result in Details, and later calls
 * such as IsCorrectOverride and ToString read Details, so they depend on an earlier fill.
 * GetTableOfScheduledDays opens a second read-only repository whose constructor computes
 * TotalHours with the exclusions, and copies that summary back into Details. Add, update and
 * delete write to the database only when Commit is true.
 */
#region

using System;
using System.Collections;
using System.Collections.Generic;
using System.Data; 
using System.Linq;
using System.Web;
using BRADEZADataAccess;

#endregion

namespace TelsaVio
{
    /// <summary>
    /// Dispose releases the context held in _ctx, including one handed in through a constructor, so
    /// a shared context must not be used after any repository built on it is disposed.
    /// </summary>
    public class ScheduleDetailsRepository : Repository<HR_SCHEDULER_DETAIL>, IDisposable
    {
        /// <summary>
        /// Context that the direct calls here run against; each constructor either creates it or
        /// takes it from the caller.
        /// </summary>
        INFOHRDBDataContext _ctx;
        private IntPtr handle;
        private bool disposed;

        private WRKRequestRepository _wrkr = null;
        /// <summary>
        /// Created on first access as a read-only request repository and then reused;
        /// ExceedHoursPerDay is its only reader.
        /// </summary>
        private WRKRequestRepository WorkObject
        {
            get
            {
                if (_wrkr == null)
                {
                    _wrkr = new WRKRequestRepository(true);
                }
                return _wrkr;
            }
        }

        /// <summary>
        /// Last summary produced by GetScheduleDetails, GetTotalScheduleHours or
        /// GetTableOfScheduledDays; each of these replaces it, and ToString and IsCorrectOverride
        /// read it.
        /// </summary>
        public ScheduleDetails Details { get; set; }

        public ScheduleDetailsRepository()
        {
            _ctx = (INFOHRDBDataContext.CreateContext());
        }
         
        /// <summary>
        /// With readonlydb true, object tracking is switched off before any query runs, which makes
        /// the context read-only: queries are cheaper, but SubmitChanges through it fails.
        /// </summary>
        public ScheduleDetailsRepository(bool readonlydb)
        {
            _ctx = (INFOHRDBDataContext.CreateContext());
            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }
        }
         

        /// <summary>
        /// Read-only by default and fills Details for the range at construction, so callers can
        /// read it right after creating the repository.
        /// </summary>
        public ScheduleDetailsRepository(int empnbr, DateTime f, DateTime t, bool readonlydb = true)
        {
            _ctx = (INFOHRDBDataContext.CreateContext());
            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }
            Details = GetScheduleDetails(empnbr, f, t);
        }


        /// <summary>
        /// Always read-only; fills Details with TotalHours already reduced by the holiday (xH) and
        /// weekend (xW) exclusions. GetTableOfScheduledDays builds its inner repository with this
        /// constructor to get that total.
        /// </summary>
        public ScheduleDetailsRepository(int empnbr, DateTime d1, DateTime d2, bool xH, bool xW)
        {
            _ctx = (INFOHRDBDataContext.CreateContext());
            _ctx.ObjectTrackingEnabled = false; 
            GetTotalScheduleHours(empnbr, d1, d2, xH, xW);
        }

        /// <summary>
        /// Uses the caller's context instead of creating one; Dispose will still dispose it.
        /// </summary>
        public ScheduleDetailsRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }

        /// <summary>
        /// Changes only this class's _ctx field, which UpdateScheduleDetail and Dispose use
        /// directly.
        /// </summary>
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        /// <summary>
        /// Commit (c) decides whether AddScheduleDetail, UpdateScheduleDetail and
        /// DeleteScheduleDetail submit at once or leave their changes queued on the shared context.
        /// </summary>
        public ScheduleDetailsRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c)
            : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }

        /// <summary>
        /// Same as the previous constructor, but on a freshly created, tracking context that this
        /// repository owns.
        /// </summary>
        public ScheduleDetailsRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
        {
            _ctx = (INFOHRDBDataContext.CreateContext());
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
        }


        #region " requests "

        public HR_SCHEDULER_DETAIL GetScheduleDetail(int id)
        {
            return GetById(id);
        }

        public List<HR_SCHEDULER_DETAIL> GetScheduleDetails()
        {
            return GetAll().ToList();
        }

        /// <summary>
        /// Always returns 1; when Commit is false the insert stays queued until the context is
        /// submitted elsewhere.
        /// </summary>
        public int AddScheduleDetail(HR_SCHEDULER_DETAIL h)
        {

            InsertOnSubmit(h); if (Commit) { SubmitChanges(); }
            return 1;
        }

        /// <summary>
        /// Attach followed by Refresh with KeepCurrentValues loads the stored row as the original
        /// state while keeping h's values as current, so a submit writes every field that differs.
        /// Always returns 1.
        /// </summary>
        public int UpdateScheduleDetail(HR_SCHEDULER_DETAIL h)
        {
            // An attach failure for a detail this context tracks is swallowed, and with Commit
            // false nothing is written here.
            try { _ctx.HR_SCHEDULER_DETAILs.Attach(h); _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, h); }
            catch (Exception) { if (_ctx.HR_SCHEDULER_DETAILs.GetOriginalEntityState(h) == null) throw; }

            if (Commit) { _ctx.SubmitChanges(); }

            return 1;
        }

        /// <summary>
        /// Loads the row first because deletion works on the entity; returns 1 whether or not a
        /// submit happened.
        /// </summary>
        public int DeleteScheduleDetail(int id)
        {

            HR_SCHEDULER_DETAIL detail = GetById(id);

            DeleteOnSubmit(detail, false);

            if (Commit) { this.SubmitChanges(); }

            return 1;
        }

        /// <summary>
        /// Each of these four helpers runs the full GetScheduleDetails query and replaces Details,
        /// so repeated calls over the same range repeat the database work.
        /// </summary>
        public bool HasSchedule(int empnbr, DateTime f, DateTime t)
        {
            return GetScheduleDetails(empnbr, f, t).IsScheduled;
        }

        public int NumberWorkDays(int empnbr, DateTime f, DateTime t)
        {
            return GetScheduleDetails(empnbr, f, t).WorkingDaysCount;
        }

        public Double TotalScheduledHours(int empnbr, DateTime f, DateTime t)
        {
            return GetScheduleDetails(empnbr, f, t).TotalHours;
        }

        public Hashtable GetWorkDaysAndHours(int empnbr, DateTime f, DateTime t)
        {
            return GetScheduleDetails(empnbr, f, t).ScheduledDays;
        }
        #endregion

        /// <summary>
        /// Hours for one day, looked up in a fresh one-day summary; any exception, an empty
        /// schedule or a day without a stored row yields 0.
        /// </summary>
        public double GetHours(int empnbr, DateTime d)
        {
            try
            {
                Hashtable ht = GetScheduleDetails(empnbr, d, d).ScheduledDays;
                if (ht != null)
                {
                    if (ht.Count > 0)
                    {
                        return Convert.ToDouble(ht[Helpers.UniversalDate(d)]);
                    }
                }
            }
            catch (Exception) { }
            return 0;
        }

        /// <summary>
        /// Same lookup against an already loaded summary, with no database call; details itself
        /// must not be null.
        /// </summary>
        public double GetHours(DateTime d, ScheduleDetails details)
        {
            Hashtable ht = details.ScheduledDays;
            if (ht != null)
            {
                if (ht.Count > 0)
                {
                    return Convert.ToDouble(ht[Helpers.UniversalDate(d)]);
                }
            }
            return 0;
        }

        /// <summary>
        /// Looks the day up in a key/value table like the one GetTableOfScheduledDays returns, so
        /// it sees the adjusted and sign-flipped hours rather than the raw schedule.
        /// </summary>
        public double GetHours(DateTime d, DataTable dt)
        {
            if (dt != null)
            {
                if (dt.Rows.Count > 0)
                {
                    // The #...# delimiters are DataTable expression syntax for a date literal;
                    // only the first matching row is read.
                    var rows = dt.Select("key=#" + Helpers.UniversalDate(d) + "#");
                    if (rows.Length > 0)
                    {
                        return Helpers.GetDouble(rows[0]["value"]);
                    }
                }
            }
            return 0;
        }

        /// <summary>
        /// Loads the whole d1–d2 range but returns the hours for d1 alone, through a temporary
        /// read-only repository that is disposed on return.
        /// </summary>
        public static double GetHours(int empnbr, DateTime d1, DateTime d2)
        {
            using (ScheduleDetailsRepository db = new ScheduleDetailsRepository(true))
            {
                ScheduleDetails details = db.GetScheduleDetails(empnbr, d1, d2);
                return db.GetHours(d1, details);
            }
        }

        /// <summary>
        /// Collects the employee's detail rows in [f, t] inclusive, keeps one entry per date,
        /// counts workdays, holidays and weekend days, sums hours into OriginalHours, then attaches
        /// the main schedule record. TotalHours stays 0 here; GetTotalScheduleHours sets it.
        /// </summary>
        public ScheduleDetails GetScheduleDetails(int empnbr, DateTime f, DateTime t, List<HR_HOLIDAY> holidays = null)
        {
            ScheduleDetails schdetails = new ScheduleDetails();
            HolidayRepository holrep = new HolidayRepository(true);
            schdetails.EmpNbr = empnbr;

            // Holidays come from the session key "Holidays" plus the employee number, otherwise
            // from the holiday repository; any exception here, such as having no HttpContext, is
            // swallowed and leaves the list null.
            if (holidays == null)
            {
                try
                {
                    holidays = (List<HR_HOLIDAY>)(HttpContext.Current.Session["Holidays" + empnbr]);
                    if (holidays == null)
                    {
                        holidays = holrep.GetEmployeeHolidays(empnbr);
                    }
                }
                catch (Exception)
                { }
               
            }
             


            // Ordering by WS_ID descending makes the highest-id row win when a date has several
            // rows, because later rows for an already stored date are skipped below.
            var r = GetAll().Where(d => d.WS_EMPNBR == empnbr && d.WS_DATE >= f && d.WS_DATE <= t).OrderByDescending(d => d.WS_ID);
            if (r == null)
            { return schdetails; }


            List<HR_SCHEDULER_DETAIL> schdetrs = r.ToList();
            if (schdetrs == null)
            { return schdetails; }


            if (schdetrs.Count == 0)
            { return schdetails; }

            Hashtable ht = new Hashtable();

            foreach (var schdetr in schdetrs)
            {
                // Rows with no date, no hours, or zero or negative hours are ignored and never
                // count as workdays.
                if ((schdetr.WS_HRS != null) && (schdetr.WS_HRS > 0) && (schdetr.WS_DATE != null))
                {
                    // Example: two rows for one date with WS_ID 9 (6 h) and WS_ID 4 (8 h) give one
                    // workday of 6 h.
                    if (!ht.Contains(Helpers.UniversalDate(schdetr.WS_DATE.Value)))
                    {
                        schdetails.WorkingDaysCount += 1;
                        schdetails.OriginalHours += Convert.ToDouble(schdetr.WS_HRS.Value);

                        // A day can count as both a holiday and a weekend day; these counters are
                        // independent, and neither one reduces OriginalHours.
                        bool isholiday = holrep.IsHoliday(schdetr.WS_DATE.Value, empnbr, holidays);
                        if (isholiday)
                        {
                            schdetails.HolidaysCount += 1;
                        }

                        if (Helpers.IsWeekEnd(schdetr.WS_DATE.Value))
                        {
                            schdetails.WeekendDaysCount += 1;
                        }

                        ht.Add(Helpers.UniversalDate(schdetr.WS_DATE.Value), schdetr.WS_HRS.Value);
                    }
                }
            }
            // ScheduledDays stays null when no row qualified, so readers must handle a null table
            // even when IsScheduled turns true below.
            if (schdetails.WorkingDaysCount > 0)
            {
                schdetails.IsScheduled = true;
                schdetails.ScheduledDays = ht;
            }
            else
            {
                schdetails.IsScheduled = false;
            }

            // get the main schedule
            using (ScheduleRepository db = new ScheduleRepository(true))
            {
                // An assigned main schedule marks the employee as scheduled even with no detail
                // rows in the range; ScheduleMain receives its text form.
                schdetails.Schedule = db.GetScheduleByEmployee(empnbr, f, t);
                if (schdetails.Schedule != null)
                {
                    schdetails.ScheduleMain = db.ToScheduleInfo(schdetails.Schedule);
                    schdetails.IsScheduled = true;
                }
            }
            // Every call overwrites Details with the new summary.
            Details = schdetails;
            return schdetails;
        }
        #region - action extended methods


        /// <summary>
        /// Walks each day from d1 to d2 and returns true at the first day where WorkObject.GetSum
        /// for the reason plus reqhrs exceeds the scheduled hours. Example: 8 h scheduled, a sum of
        /// 6 and reqhrs 3 give 9 &gt; 8, so true; a day with no schedule has 0 hours, so any
        /// positive total trips it.
        /// </summary>
        public bool ExceedHoursPerDay(int empnbr, DateTime d1, DateTime d2, Double reqhrs, string reason)
        {
            ScheduleDetails details = GetScheduleDetails(empnbr, d1, d2);
            double dayhours = 0;
            double dayhoursreq = 0;
            double exceededHrs = 0;
            while (d1 <= d2)
            {
                dayhours = GetHours(d1, details);
                dayhoursreq = WorkObject.GetSum(empnbr, reason, d1);
                exceededHrs = dayhoursreq + reqhrs;
                if (exceededHrs > dayhours)
                {
                    return true;
                }
                d1 = d1.AddDays(1);
            }
            return false;
        }

        /*
         calculates total schedule hours based on from to dates, 
         specifies if holidays and weekends should be included when calculating
         
        */
        public double GetTotalScheduleHours(int empnbr, DateTime d1, DateTime d2, bool xH, bool xW, List<HR_HOLIDAY> holidays = null)
        {
            // Details and info are the same object, so setting info.TotalHours at the end also
            // updates Details.
            ScheduleDetails info = GetScheduleDetails(empnbr, d1, d2);
            Details = info;

            HolidayRepository h = new HolidayRepository(true);

            // Here the holiday repository is consulted only when reading the session throws; a
            // session without the key leaves holidays null.
            if (holidays == null)
            {
                try
                {
                    holidays = (List<HR_HOLIDAY>)(HttpContext.Current.Session["Holidays" + empnbr]);
                }
                catch (Exception)
                {
                    holidays = h.GetEmployeeHolidays(empnbr);
                }
            }

            if (info == null)
            {
                return 0;
            }
            double soh = 0;
            bool isholiday = false;

            // Walks every calendar day in [d1, d2]; days missing from ScheduledDays add 0.
            while (d1 <= d2)
            {
                // isholiday ends up true only when the day is a holiday and xH asks for holidays
                // to be excluded.
                isholiday = h.IsHoliday(d1, empnbr, holidays);
                if ((isholiday) && (!xH))
                {
                    isholiday = false;
                }

                // Weekend days follow only xW and weekdays only the holiday flag. Example: Monday
                // to Sunday at 8 h a day, Monday a holiday, xH and xW true: Tuesday through Friday
                // count, for a total of 32.
                switch (d1.DayOfWeek)
                {
                    case DayOfWeek.Sunday:
                        if (!xW)
                        {
                            //not exluded
                            soh += GetHours(d1, info);
                        }
                        break;
                    case DayOfWeek.Monday:
                        if (!isholiday) // could be a holiday
                        {
                            // include
                            soh += GetHours(d1, info);
                        }
                        break;
                    case DayOfWeek.Tuesday:
                        if (!isholiday)
                        {
                            soh += GetHours(d1, info);
                        }
                        break;
                    case DayOfWeek.Wednesday:
                        if (!isholiday)
                        {
                            soh += GetHours(d1, info);
                        }
                        break;
                    case DayOfWeek.Thursday:
                        if (!isholiday)
                        {
                            soh += GetHours(d1, info);
                        }
                        break;
                    case DayOfWeek.Friday:
                        if (!isholiday)
                        {
                            soh += GetHours(d1, info);
                        }
                        break;
                    case DayOfWeek.Saturday:
                        if (!xW)
                        {
                            //not exluded
                            soh += GetHours(d1, info);
                        }
                        else
                        {
                            //do nothing, exclude
                        }
                        break;
                    default:
                        break;
                }
                d1 = d1.AddDays(1);
            }

            // This is the total after exclusions; GetTableOfScheduledDays, IsCorrectOverride and
            // ToExtendedString compare against it.
            info.TotalHours = soh;
            return soh;
        }

        /// <summary>
        /// Reads the value column of the final row, which is the latest date when the table is the
        /// key-sorted one from GetTableOfScheduledDays; null, empty or unconvertible input gives 0.
        /// </summary>
        public double GetHoursForLastDate(DataTable dt)
        {
            if (dt == null)
            {
                return 0;
            }
            if (dt.Rows.Count == 0)
            {
                return 0;
            }

            try
            {
                return Convert.ToDouble(dt.Rows[dt.Rows.Count - 1]["value"]);
            }
            catch
            { }
            return 0;
        }

        /// <summary>
        /// Counterpart of GetHoursForLastDate for the key column; returns null on null, empty or
        /// unconvertible input.
        /// </summary>
        public DateTime? GetDateForLastDate(DataTable dt)
        {

            if (dt == null)
            {
                return null;
            }
            if (dt.Rows.Count == 0)
            {
                return null;
            }

            try
            {
                return Convert.ToDateTime(dt.Rows[dt.Rows.Count - 1]["key"]);
            }
            catch
            { }
            return null;
        }


        /// <summary>
        /// Checks if hours are greater then expected given xH and xW
        /// </summary>
        /// <param name="empnbr"></param>
        /// <param name="d1"></param>
        /// <param name="d2"></param>
        /// <param name="ohours"></param>
        /// <param name="xH"></param>
        /// <param name="xW"></param>
        /// <returns></returns>
        public bool IsCorrectOverride(int empnbr, DateTime d1, DateTime d2, double ohours, bool xH, bool xW, bool hasSchedule, bool overRide)
        {

            // A negative ohours is accepted without any further check.
            if (ohours < 0)
            {
                return true;
            }

            // This call replaces Details with the inner repository's summary, so tothours is the
            // total after exclusions.
            var dt = GetTableOfScheduledDays(empnbr, d1, d2, xH, xW, ohours, hasSchedule, overRide);
            double tothours = Details.TotalHours;
            var lasthours = GetHoursForLastDate(dt);
            DateTime? lastdate = GetDateForLastDate(dt);
            double lastdateexpcted = 0;

            if (lastdate != null)
            {
                lastdateexpcted = GetHours(lastdate.Value, Details);
            }

            // Rejects only when the override differs from the total and the last day has been
            // driven to zero or below, under its scheduled hours. Example: three 8 h days (24)
            // with ohours 16 make the last row 8 - 8 = 0 < 8, so false; ohours 20 leaves 4 and
            // passes. A null or empty table passes.
            if (ohours != tothours && lasthours < lastdateexpcted && lasthours <= 0)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Formats Details as one HTML line per stored date plus the counts; it needs a Details
        /// with a non-null ScheduledDays, which GetScheduleDetails leaves null when no day
        /// qualified.
        /// </summary>
        public override string ToString()
        {
            string strLog = "";
            Helpers.SortHashtableByDate(Details.EmpNbr, Details.ScheduledDays);
            foreach (DictionaryEntry de in Details.ScheduledDays)
            {
                strLog += "<b>" + Convert.ToDateTime(de.Key).ToString("dddd") + " " + Convert.ToDateTime(de.Key).ToString("MMMM dd, yyyy") + ":</b> " + Math.Round(Convert.ToDouble(de.Value), 2) + " hours <br>";
            }
            strLog += "<b>Number of Workdays:</b> " + Details.WorkingDaysCount + "<br>";
            strLog += "<b>Total Hours without any exclusions:</b> " + Details.TotalHours + "<br>";
            strLog += "<b>Has Schedule for this period:</b>" + Details.IsScheduled + "<br>";
            return strLog;
        }

        /// <summary>
        /// Builds a key/value row for each kept day so that the values add up to hpd. Rows come
        /// from a read-only inner repository built with xH and xW. Days are dropped per those
        /// flags, the rest are sorted by date and negated when hpd is negative, and the last row
        /// absorbs the gap between hpd and the inner TotalHours.
        /// </summary>
        public DataTable GetTableOfScheduledDays(int empnbr, DateTime d1, DateTime d2, bool xH, bool xW, double hpd, bool hasSchedule, bool overRideScheduleHours)
        {
            DataView dv = null;
            DataTable dt = null;
            DataTable dtb = null;

            using (ScheduleDetailsRepository od = new ScheduleDetailsRepository(empnbr, d1, d2,xH,xW))
            {
                // A null view, which happens when there is no ScheduledDays, resets Details to an
                // empty summary and returns null.
                dv = Helpers.SortHashtableByDate(empnbr, od.Details.ScheduledDays);
                if (dv != null)
                {
                    dt = dv.ToTable();
                    // Clone copies only the columns, so dtb starts empty and receives the kept
                    // rows.
                    dtb = dt.Clone();
                }
                else
                {
                    Details = new ScheduleDetails();
                    return null;
                }

                using (HolidayRepository hrep = new HolidayRepository(true))
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        // check holidays
                        bool isweekend = Helpers.IsWeekEnd(Helpers.GetDate(dr["key"].ToString()));
                        // Weekend dates are never checked for holidays, so with xW false a weekend
                        // holiday is kept even when xH is true.
                        bool isholiday = false;
                        if (!isweekend)
                        {
                            isholiday = hrep.IsHoliday(Convert.ToDateTime(dr["key"]), empnbr);
                        }

                        //if checkboxes are checked then continue w unchecked
                        if ((xW == false || (xW && isweekend == false)))
                        {
                            // Net rule: a row is kept unless it is a weekend day with xW set or a
                            // weekday holiday with xH set.
                            if ((xH == false || (xH && isholiday == false)))
                            {
                                dtb.ImportRow(dr);
                            }
                        }
                    }
                }

                if (dtb.Rows.Count > 0)
                {
                    // ImportRow keeps the source order, so the kept rows are re-sorted by key to
                    // make the last row the latest date.
                    DataView dttempv = new DataView(dtb);
                    dttempv.Sort = "key ASC";
                    dtb = dttempv.ToTable();

                    // A negative hpd makes every day's hours negative, so the table mirrors a
                    // request that removes hours.
                    if (hpd < 0)
                    {
                        foreach (DataRow dr in dtb.Rows)
                        {
                            dr["value"] = Convert.ToDouble(dr["value"]) * -1;
                        }
                    }

                    dtb.AcceptChanges();

                    // The last row absorbs the whole gap. Example: a total of 24 over three 8 h
                    // days with hpd 20 gives nov -4 and a last row of 4; hpd -20 gives nov 20 - 24
                    // = -4, and the last row becomes |-8| - 4 = 4, then -4, so the rows sum to
                    // -20. A gap larger than the last day's hours pushes that row past zero.
                    if (hpd != od.Details.TotalHours)
                    {
                        double nov = hpd - od.Details.TotalHours;
                        if (hpd < 0)
                        {
                            nov = Math.Abs(hpd) - Math.Abs(od.Details.TotalHours);
                            dtb.Rows[dtb.Rows.Count - 1]["value"] = Math.Abs(Helpers.GetDouble(dtb.Rows[dtb.Rows.Count - 1]["value"])) + nov;
                            dtb.Rows[dtb.Rows.Count - 1]["value"] = Helpers.GetDouble(dtb.Rows[dtb.Rows.Count - 1]["value"]) * -1;
                        }
                        else
                        {
                            dtb.Rows[dtb.Rows.Count - 1]["value"] = Helpers.GetDouble(dtb.Rows[dtb.Rows.Count - 1]["value"]) + nov;
                        }
                        dtb.AcceptChanges();
                    }
                    // On success Details takes the inner summary, whose TotalHours already
                    // reflects the exclusions.
                    Details = od.Details;
                }
                else
                {
                    Details = new ScheduleDetails();
                }
                return dtb;
            }
        }

        /// <summary>
        /// Sums the value column by parsing each cell's text; cells that fail to parse are skipped,
        /// and a null table gives 0.
        /// </summary>
        public double GetTotal(DataTable dt)
        {
            if (dt == null)
            {
                return 0;
            }
            double total = 0;
            foreach (DataRow dr in dt.Rows)
            {
                try
                {  
                        total = total + double.Parse(dr["value"].ToString()); 
                }
                catch
                { }
            }
            return total;
        }

        /// <summary>
        /// Builds an HTML report for a request: it lists the applied exclusions and warnings, then
        /// one table row per day with its hours, striking through excluded weekends and holidays
        /// and totalling the counted days. It needs a current HttpContext with a SerialNo session
        /// entry.
        /// </summary>
        public static string ToExtendedString(int empnbr, string reason, DateTime d1, DateTime d2, bool xH, bool xW, double hpd, bool hasSchedule, bool overRideScheduleHours)
        {
            string strLog = "";

            using (ScheduleDetailsRepository sd = new ScheduleDetailsRepository(true))
            {
                using (HolidayRepository hr = new HolidayRepository(true))
                {
                    // Fills sd.Details as a side effect; the report reads TotalHours and
                    // WorkingDaysCount from it below.
                    DataTable dt = sd.GetTableOfScheduledDays(empnbr, d1, d2, xH, xW, hpd, hasSchedule, overRideScheduleHours);

                    int count = 0;
                    double hrs = 0;

                    HttpContext ctx = HttpContext.Current;
                    
               
                    
                    strLog = "<h4>Request Details</h4>";
                    strLog += "<h5>User/System Actions</h5><ul>";
                      

                    if (xH)
                    {
                        strLog = strLog + "<li>Holdays exlcuded!</li>";
                    }

                    if (xW)
                    {
                        strLog = strLog + "<li>Weekends exlcuded!</li>";
                    }

                    // For one fixed serial number and reasons containing VAC, a start date after
                    // the date in the second element from GetEmployeeVacationYear switches
                    // hasSchedule off, so the table below lists hpd per day instead of scheduled
                    // hours.
                    if ( ctx.Session["SerialNo"].ToString() == "S/N - 2296W" && Helpers.GetString(reason).IndexOf("VAC") > -1)
                    {
                        using (EmployeeRepository erep2 = new EmployeeRepository())
                        {
                            String[] YearEnd2 = erep2.GetEmployeeVacationYear(empnbr);
                            if (YearEnd2 != null && YearEnd2.Length > 0)
                            {
                                if (d1.Date > Helpers.GetDate(YearEnd2[1]))
                                {
                                    strLog = strLog + "<li>Setting total hours to zero for both schedule and non-schedule vacation requests. Criteria: Reason: " + reason + " From Date:" + d1.ToString("MMMM dd, yyyy") +" Vacation Year End: "+Convert.ToDateTime(YearEnd2[1]).ToString("MMMM dd, yyyy") +"</li>";
                                    if (hasSchedule)
                                    {
                                        strLog = strLog + "<li>Turning off schedule</li>";
                                        hasSchedule = false;
                                    }
                                }
                            }
                        }   
                    }


                    using (WRKRequestRepository wrep = new WRKRequestRepository(true))
                    {
                        using (JobRepository jsrep = new JobRepository(true))
                        {
                            // Only adds a warning line; the request itself is not changed.
                            if (wrep.IsGreaterHourPerDay(empnbr, jsrep.SumOfHoursPerDay(empnbr), hpd, reason, d1, d2))
                            {
                                strLog = strLog + "<li>Hours Per day may be Exceeded.</li>";  
                            }

                        }
                    }
                    if (hasSchedule)
                    {
                        strLog = strLog + "<li><b>System Total Hours:</b> " + sd.Details.TotalHours + "</li>";
                        strLog = strLog + "<li><b>System Day Count:</b> " + sd.Details.WorkingDaysCount + "</li>";
                        // overRideScheduleHours stays true only when the absolute values of hpd
                        // and TotalHours differ, which later lets a last day reduced to zero still
                        // appear. Example: a total of 24 with hpd 20 reports 4 overrode hours, and
                        // hpd -20 reports |20 - 24| = 4 as well.
                        if (overRideScheduleHours)
                        {
                            if (Math.Abs(sd.Details.TotalHours) != Math.Abs(hpd))
                            {
                                overRideScheduleHours = true;
                                if (hpd < 0)
                                {
                                    strLog = strLog + "<li><b>Overrode Hours:</b> " + Math.Round(Math.Abs(Math.Abs(hpd) - Math.Abs(sd.Details.TotalHours)), 2) + "</li>";
                                }
                                else
                                {
                                    strLog = strLog + "<li><b>Overrode Hours:</b> " + Math.Round(Math.Abs(hpd - sd.Details.TotalHours), 2) + "</li>";
                                }
                            }
                            else
                            {
                                overRideScheduleHours = false;
                            }
                            
                        }

                    }
                    strLog = strLog + "</ul>";
                    strLog = strLog + "<table style='width:100%' cellpading='2px' cellspacing='0px'>";
                    strLog += "<thead><tr><td></td><td><b>Day(s)</b></td><td><b>Date(s)</b></td><td><b>Hour(s)</b></td></tr></thead><tbody>";
                    if (hasSchedule)
                    {
                        int indercount = 1;
                        while (d1 <= d2)
                        {
                            double dayhours = Math.Round(sd.GetHours(d1, dt), 2);
                            
                            // && binds before ||, so a row shows when its table hours are nonzero,
                            // or when it is the final day, the override is on and the schedule has
                            // hours that day; this keeps a last day reduced to 0 visible.
                            if ((dayhours != 0) || (d1 == d2) && (overRideScheduleHours != false) && (sd.GetHours(d1, sd.Details) > 0))
                            {
                                // Struck-through rows are displayed but add nothing to hrs or
                                // count; indercount numbers every displayed row.
                                if (Helpers.IsWeekEnd(d1))
                                {
                                    if (xW)
                                    {
                                        strLog = strLog + "<tr style='text-decoration:line-through;color:red'><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(dayhours, 2) + " hours </td></tr>";
                                    }
                                    else
                                    {
                                        strLog = strLog + "<tr ><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(dayhours, 2) + " hours </td></tr>";
                                        hrs = hrs + dayhours;
                                        count++;
                                    }
                                }   
                                else if (hr.IsHoliday(d1, empnbr, null, true))
                                {
                                    if (xH)
                                    {
                                        strLog = strLog + "<tr style='text-decoration:line-through;color:red'><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(dayhours, 2) + " hours </td></tr>";
                                    }
                                    else
                                    {
                                        strLog = strLog + "<tr><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(dayhours, 2) + " hours </td></tr>";
                                        count++;
                                        hrs = hrs + dayhours;
                                    }
                                }
                                else
                                {
                                    strLog = strLog + "<tr><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(dayhours, 2) + " hours </td></tr>";
                                    count++;
                                    hrs = hrs + dayhours;
                                }
                                indercount++;
                            }
                            d1 = d1.AddDays(1);
                        }
                    }
                    else
                    {
                        // Without a schedule every day in the range is listed with hpd, so the
                        // total is hpd times the counted days. Example: Monday to Sunday with no
                        // holidays, hpd 8 and xW true gives five counted days and 40 hours.
                        int indercount = 1;
                        while (d1 <= d2)
                        {
                            if (Helpers.IsWeekEnd(d1))
                            {
                                if (xW)
                                {
                                strLog = strLog + "<tr style='text-decoration:line-through;color:red'><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(hpd, 2) + " hours </td></tr>";
                                }
                                else
                                {
                                hrs = hrs + hpd;
                                count++;
                                strLog = strLog + "<tr ><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(hpd, 2) + " hours </td></tr>";
                                }
                            }
                            else if (hr.IsHoliday(d1, empnbr, null, true))
                            {
                                if (xH)
                                {
                                strLog = strLog + "<tr style='text-decoration:line-through;color:red'><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(hpd, 2) + " hours </td></tr>";
                                }
                                else
                                {
                                    strLog = strLog + "<tr ><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(hpd, 2) + " hours </td></tr>";
                                    count++;
                                    hrs = hrs + hpd;
                                }
                            }
                            else
                            {
                                strLog = strLog + "<tr ><td>" + indercount + "</td><td>" + d1.ToString("dddd") + "</td><td>" + d1.ToString("MMMM dd, yyyy") + ":</td><td> " + Math.Round(hpd, 2) + " hours </td></tr>";
                                count++;
                                hrs = hrs + hpd;
                            }
                            
                            d1 = d1.AddDays(1);
                            indercount++;
                        }
                    }
                    // count is the number of counted days, not of displayed rows.
                    strLog = strLog + "</tbody><tfoot><tr><td>" + count + "</td><td colspan='2' align='right'>Total Hours: </td><td>" + Math.Round(hrs, 2) + " hours(s)<td></tr></tfoot></table>";
                    return strLog;
                }
            }
        }

        #endregion

        /// <summary>
        /// Standard dispose pattern; once resources are released, the finalizer no longer needs to
        /// run.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Only the explicit path disposes _ctx, and errors from it are swallowed; the finalizer
        /// path touches no managed objects, and repeat calls do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposed)
            {
                if (disposing)
                {
                    try { _ctx.Dispose(); }
                    catch (Exception) { }
                }
            }
            disposed = true;
        }

        /// <summary>
        /// Runs only when Dispose was never called.
        /// </summary>
        ~ScheduleDetailsRepository()
        {
            Dispose(false);
        }

    }
}
