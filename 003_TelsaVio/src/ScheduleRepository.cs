/*
 * Loads an employee's HR_SCHEDULER row, the one with the latest SD_EDATE whose range covers a
 * requested span, and uses its per-day hour columns for several jobs: counting scheduled days,
 * totalling hours over a date range, checking requested hours against a day's schedule and
 * printing the schedule. Several constructors fetch the schedule at once and keep it in
 * EmployeeSchedule with its start and end dates, and InitalizeObject also fills DaysCount and
 * HasSchedule. Add, update and delete go through the shared context and are submitted only when
 * Commit is set. Holiday checks use HolidayRepository, and hours already booked come from a lazily
 * created WRKRequestRepository.
 */
using System;
using System.Collections.Generic;
using BRADEZADataAccess;
using System.Data.Linq;
using System.Linq;
using System.Web;

namespace TelsaVio
{
    /// <summary>
    /// use class ScheduleDetailsRepository
    /// </summary>
    [Obsolete("use class ScheduleDetailsRepository")]
    public class ScheduleRepository : Repository<HR_SCHEDULER>, IDisposable
    {
        private IntPtr handle;
        private bool disposed;
        private INFOHRDBDataContext _ctx;
        /// <summary>
        /// Created on first use by WorkObject; only ExceedHoursPerDay reads it.
        /// </summary>
        private WRKRequestRepository _wrkr;

        /// <summary>
        /// Set by the constructors, InitalizeObject and ToScheduleInfo. It is null when no schedule
        /// covers the span or loading failed, and ToString needs it non-null.
        /// </summary>
        public HR_SCHEDULER EmployeeSchedule { get; set; }
        /// <summary>
        /// Copied from SD_EDATE when that is non-null; otherwise it keeps its prior value, which is
        /// DateTime.MinValue on a fresh instance. EndDate follows SD_TDATE the same way.
        /// </summary>
        public DateTime EffectiveDate { get; set; }
        public bool HasSchedule { get; set; }
        /// <summary>
        /// Filled only by InitalizeObject, which adds to it without resetting; HasSchedule is
        /// likewise only ever set to true.
        /// </summary>
        public int DaysCount { get; set; }
        public DateTime EndDate { get; set; }

        /// <summary>
        /// Creates the work request repository on first access, so instances that never call
        /// ExceedHoursPerDay do not construct one.
        /// </summary>
        private WRKRequestRepository WorkObject
        {
            get
            {
                if (_wrkr == null)
                {
                    _wrkr = new WRKRequestRepository();
                }
                return _wrkr;
            }
        }

        public ScheduleRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public ScheduleRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();

            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }
        }
        public ScheduleRepository(INFOHRDBDataContext ctx): base(ctx)
        {
            SetContext(ctx);
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        /// <summary>
        /// Besides storing the identifiers, this loads the schedule covering the current moment. A
        /// non-numeric empnbr throws inside the try, and so does a missing schedule once SD_EDATE
        /// is read on the null result; either way EmployeeSchedule is left null and the dates keep
        /// their defaults.
        /// </summary>
        public ScheduleRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c)
            : base(ctx)
        {
            SetContext(ctx);
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
            try
            {
                EmployeeSchedule = GetScheduleByEmployee(Int32.Parse(empnbr), DateTime.Now, DateTime.Now);
                if (EmployeeSchedule.SD_EDATE != null)
                {
                    EffectiveDate = (DateTime)EmployeeSchedule.SD_EDATE;
                }

                if (EmployeeSchedule.SD_TDATE != null)
                {
                    EndDate = (DateTime)EmployeeSchedule.SD_TDATE;
                }
            }
            catch (Exception) {
                EmployeeSchedule = null;
            }

        }

        /// <summary>
        /// Same loading as the context-taking constructor, but on a freshly created context.
        /// </summary>
        public ScheduleRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
            try
            {
                EmployeeSchedule = GetScheduleByEmployee(Int32.Parse(empnbr), DateTime.Now, DateTime.Now);
                if (EmployeeSchedule.SD_EDATE != null)
                {
                    EffectiveDate = (DateTime)EmployeeSchedule.SD_EDATE;
                }

                if (EmployeeSchedule.SD_TDATE != null)
                {
                    EndDate = (DateTime)EmployeeSchedule.SD_TDATE;
                }
            }
            catch (Exception)
            {
                EmployeeSchedule = null;
            }

        }

        /// <summary>
        /// Loads the schedule covering f..t and counts, week by week, the days with hours above
        /// zero. A weeks value of exactly 1, 2 or 3 stops after that week; any other value, such as
        /// 4, 0 or 2.5, counts all four weeks. A Monday-to-Friday 8-hour week 1 with weeks = 1
        /// gives DaysCount 5, and the same pattern repeated in week 2 with weeks = 2 gives 10.
        /// Every exception, a missing schedule included, is swallowed, leaving DaysCount where it
        /// was.
        /// </summary>
        public void InitalizeObject(int empnbr, DateTime f, DateTime t, double weeks)
        {
            try
            {
                EmployeeSchedule = GetScheduleByEmployee(empnbr, f, t);
                if (EmployeeSchedule.SD_EDATE != null)
                {
                    EffectiveDate = (DateTime)EmployeeSchedule.SD_EDATE;
                }

                if (EmployeeSchedule.SD_TDATE != null)
                {
                    EndDate = (DateTime)EmployeeSchedule.SD_TDATE;
                }

                // Each positive day adds one to DaysCount and marks HasSchedule; the hours are
                // compared, not summed, so 0.5 hours counts as a full day.
                if (EmployeeSchedule.MondayWeek1 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.TuesdayWeek1 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.WednesdayWeek1 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.ThursdayWeek1 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.FridayWeek1 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SaturdayWeek1 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SundayWeek1 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                // An exact comparison on a double, so 1.0 stops here but 1.5 continues to week 2.
                if (weeks == 1)
                {
                    return;
                }

                if (EmployeeSchedule.MondayWeek2 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.TuesdayWeek2 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.WednesdayWeek2 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.ThursdayWeek2 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.FridayWeek2 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SaturdayWeek2 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SundayWeek2 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (weeks == 2)
                {
                    return;
                }


                if (EmployeeSchedule.MondayWeek3 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.TuesdayWeek3 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.WednesdayWeek3 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.ThursdayWeek3 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.FridayWeek3 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SaturdayWeek3 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SundayWeek3 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (weeks == 3)
                {
                    return;
                }

                if (EmployeeSchedule.MondayWeek4 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.TuesdayWeek4 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.WednesdayWeek4 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.ThursdayWeek4 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.FridayWeek4 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SaturdayWeek4 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
                if (EmployeeSchedule.SundayWeek4 > 0)
                {
                    DaysCount++;
                    HasSchedule = true;
                }
            }
            catch (Exception)
            {
            }
        }
        public ScheduleRepository(string serial, string empnbr, string loginempnbr, string userid, bool c,
            bool readonlydb, DateTime f, DateTime t, double weeks)
        {
            _ctx = INFOHRDBDataContext.CreateContext();

            // With tracking off, the schedule can be read and counted, but Add, Update and Delete
            // cannot be submitted on this instance.
            if (readonlydb)
            {
                _ctx.ObjectTrackingEnabled = false;
            }

            Serial = serial;
            UserID = userid;
            EmpNbr = empnbr;
            LoginEmpnbr = loginempnbr;
            Commit = c;
            // InitalizeObject swallows its own errors, so this catch only sees Int32.Parse failing
            // on empnbr; in that case nothing is counted and EmployeeSchedule is null.
            try
            {
                InitalizeObject(Int32.Parse(empnbr), f, t, weeks);
            }
            catch (Exception)
            {
                EmployeeSchedule = null;
            }

        }
        

        /// <summary>
        /// Loads the schedule covering d1..d2 instead of the current moment; Serial, UserID and
        /// LoginEmpnbr are not set here.
        /// </summary>
        public ScheduleRepository(INFOHRDBDataContext ctx, string empnbr, bool c, DateTime d1, DateTime d2)
            : base(ctx)
        {
            SetContext(ctx);
            EmpNbr = empnbr;
            Commit = c;
            try
            {
                EmployeeSchedule = GetScheduleByEmployee(Int32.Parse(empnbr), d1, d2);
                if (EmployeeSchedule.SD_EDATE != null)
                {
                    EffectiveDate = (DateTime)EmployeeSchedule.SD_EDATE;
                }

                if (EmployeeSchedule.SD_TDATE != null)
                {
                    EndDate = (DateTime)EmployeeSchedule.SD_TDATE;
                }
            }
            catch (Exception)
            {
                EmployeeSchedule = null;
            }

        }

        /// <summary>
        /// As the constructor above, but on a newly created context.
        /// </summary>
        public ScheduleRepository(string empnbr, bool c, DateTime d1, DateTime d2)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            EmpNbr = empnbr;
            Commit = c;
            try
            {
                EmployeeSchedule = GetScheduleByEmployee(Int32.Parse(empnbr), d1, d2);
                if (EmployeeSchedule.SD_EDATE != null)
                {
                    EffectiveDate = (DateTime)EmployeeSchedule.SD_EDATE;
                }

                if (EmployeeSchedule.SD_TDATE != null)
                {
                    EndDate = (DateTime)EmployeeSchedule.SD_TDATE;
                }
            }
            catch (Exception)
            {
                EmployeeSchedule = null;
            }

        }

        public HR_SCHEDULER GetSchedule(int id)
        {
            return GetById(id);
        }

        /// <summary>
        /// Among schedules with SD_EDATE on or before d1 and SD_TDATE on or after d2, picks the one
        /// with the latest SD_EDATE. For schedules running days 1 to 28 and days 10 to 40, d1 = 12
        /// and d2 = 20 returns the second. The dates go into the SQL text in quotes, formatted by
        /// Helpers.UniversalDate.
        /// </summary>
        public HR_SCHEDULER GetScheduleByEmployee(int empnbr, DateTime d1, DateTime d2)
        {
            string sql = "SELECT TOP 1 * FROM  HR_SCHEDULER WHERE SD_EMPNBR =" + empnbr + "  AND '" + Helpers.UniversalDate(d1)
                + "' >= SD_EDATE  AND  '" + Helpers.UniversalDate(d2) +"' <= SD_TDATE ORDER BY SD_EDATE DESC";
            var result = _ctx.ExecuteQuery<HR_SCHEDULER>(sql);

            if (result == null)
                return null;

            // TOP 1 yields at most one row, so SingleOrDefault returns that row, or null when no
            // schedule covers the span.
            return result.SingleOrDefault();
        }

        public List<HR_SCHEDULER> GetSchedules()
        {
            return GetAll().ToList();
        }

        /// <summary>
        /// With Commit false, the insert only waits on the context until a later SubmitChanges on
        /// it; 1 is returned either way.
        /// </summary>
        public int AddSchedule(HR_SCHEDULER sch)
        {
            InsertOnSubmit(sch);

            if (Commit)
            {
                SubmitChanges();
            }

            return 1;
        }

        /// <summary>
        /// An exception from Attach for an entity already tracked by this context is ignored.
        /// The submit still runs when Commit is set.
        /// </summary>
        public int UpdateSchedule(HR_SCHEDULER sch)
        {
            // Attach followed by Refresh with KeepCurrentValues makes sch's values current and the
            // database values original, so a commit writes only the differences.
            try
            {
                _ctx.HR_SCHEDULERs.Attach(sch);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, sch);
            }
            catch (Exception)
            {
                if (_ctx.HR_SCHEDULERs.GetOriginalEntityState(sch) == null) throw;
            }
            if (Commit)
            {
                _ctx.SubmitChanges();
            }

            return 1;
        }

        /// <summary>
        /// Loads the row by id first; the deletion is submitted only when Commit is set, and 1 is
        /// returned either way.
        /// </summary>
        public int DeleteSchedule(int id)
        {
            HR_SCHEDULER sch = GetById(id);

            DeleteOnSubmit(sch, false);
            if (Commit)
            {
                SubmitChanges();
            }

            return 1;
        }

        /// <summary>
        /// ExceedHoursPerDay is deprecated, please use ExceedHoursPerDaySch instead.
        /// </summary>
        /// <param name="empnbr"></param>
        /// <param name="d1"></param>
        /// <param name="d2"></param>
        /// <param name="reqhrs"></param>
        /// <param name="reason"></param>
        /// <returns></returns>
        [Obsolete("ExceedHoursPerDay is deprecated, please use ExceedHoursPerDaySch instead.")]
        public bool ExceedHoursPerDay(int empnbr, DateTime d1, DateTime d2, double reqhrs, string reason)
        {
            double shrs = 0; //hours scheduled 
            double chrs = 0; //hours cumalated 
            // Walks d1 to d2 inclusive and returns true at the first day where hours already
            // booked by GetSum plus reqhrs exceed that weekday's week 1 hours. For example, Monday
            // scheduled 8, 6 booked and 3 requested gives 9 > 8, so true. A covering schedule is
            // needed because sch is read on the first day, and d1 after d2 returns false.
            HR_SCHEDULER sch = GetScheduleByEmployee(empnbr, d1, d2);
            for (;d1 <= d2; d1 = d1.AddDays(1))
            {
                switch (d1.DayOfWeek)
                {
                    case DayOfWeek.Sunday:
                        shrs = sch.SundayWeek1;
                        break;
                    case DayOfWeek.Monday:
                        shrs = sch.MondayWeek1;
                        break;
                    case DayOfWeek.Tuesday:
                        shrs = sch.TuesdayWeek1;
                        break;
                    case DayOfWeek.Wednesday:
                        shrs = sch.WednesdayWeek1;
                        break;
                    case DayOfWeek.Thursday:
                        shrs = sch.ThursdayWeek1;
                        break;
                    case DayOfWeek.Friday:
                        shrs = sch.FridayWeek1;
                        break;
                    case DayOfWeek.Saturday:
                        shrs = sch.SaturdayWeek1;
                        break;
                    default:
                        break;
                }
                chrs = WorkObject.GetSum(empnbr, reason, d1);
                // A day scheduled for 0 hours returns true whenever anything is booked or
                // requested.
                if ((chrs + reqhrs) > shrs)
                { return true; }
            }
            return false;

        }


        /// <summary>
        /// Sums the week 1 hours for each day of d1..d2 and returns 0 when no schedule covers the
        /// range. Holidays skip Monday to Friday only when xH is true; Saturday and Sunday are
        /// added only when xW is false, holiday or not. Take Monday to Friday at 8 hours, Saturday
        /// at 4, a Monday-to-Sunday range and a Wednesday holiday: xH true with xW true gives 32,
        /// xH false gives 40, and xW false then adds 4.
        /// </summary>
        public double GetTotalScheduleHours(int empnbr, DateTime d1, DateTime d2, bool xH, bool xW)
        {
            HR_SCHEDULER sch = GetScheduleByEmployee(empnbr, d1, d2);

            HolidayRepository holid = new HolidayRepository(true);
            if (sch == null)
                return 0;

            double thrs = 0;
            bool isholiday = false;
            for (;d1 <= d2; d1 = d1.AddDays(1))
            {
                // The holiday lookup runs for every day, weekends included, though only the
                // weekday cases use its result.
                isholiday = holid.IsHoliday(d1, empnbr, null, true);
                if (isholiday && !xH)
                {
                    isholiday = false;
                }
                switch (d1.DayOfWeek)
                {
                    case DayOfWeek.Sunday:
                        if (!xW)
                            thrs += sch.SundayWeek1;
                        break;
                    case DayOfWeek.Monday:
                        if (!isholiday)
                            thrs += sch.MondayWeek1;
                        break;
                    case DayOfWeek.Tuesday:
                        if (!isholiday)
                            thrs += sch.TuesdayWeek1;
                        break;
                    case DayOfWeek.Wednesday:
                        if (!isholiday)
                            thrs += sch.WednesdayWeek1;
                        break;
                    case DayOfWeek.Thursday:
                        if (!isholiday)
                            thrs += sch.ThursdayWeek1;
                        break;
                    case DayOfWeek.Friday:
                        if (!isholiday)
                            thrs += sch.FridayWeek1;
                        break;
                    case DayOfWeek.Saturday:
                        if (!xW)
                            thrs += sch.SaturdayWeek1;
                        break;
                    default:
                        break;
                }

            }
            return thrs;
        }


        /// <summary>
        /// GetHoursForADay is deprecated, please use ExceedHoursPerDaySch instead.
        /// </summary>
        /// <param name="empnbr"></param>
        /// <param name="d1"></param>
        /// <returns></returns>
        [Obsolete("GetHoursForADay is deprecated, please use ExceedHoursPerDaySch instead.")]
        public double GetHoursForADay(int empnbr, DateTime d1)
        {
            // Returns the week 1 hours for d1's weekday from the schedule covering that single
            // day, or 0 when none does; no holiday or weekend rule applies.
            HR_SCHEDULER sch = GetScheduleByEmployee(empnbr, d1, d1);


            double thrs = 0;


            if (sch == null)
                return 0;

            switch (d1.DayOfWeek)
            {
                case DayOfWeek.Sunday:
                    thrs += sch.SundayWeek1;
                    break;
                case DayOfWeek.Monday:

                    thrs += sch.MondayWeek1;
                    break;
                case DayOfWeek.Tuesday:

                    thrs += sch.TuesdayWeek1;
                    break;
                case DayOfWeek.Wednesday:
                    thrs += sch.WednesdayWeek1;
                    break;
                case DayOfWeek.Thursday:
                    thrs += sch.ThursdayWeek1;
                    break;
                case DayOfWeek.Friday:
                    thrs += sch.FridayWeek1;
                    break;
                case DayOfWeek.Saturday:
                    thrs += sch.SaturdayWeek1;
                    break;
                default:
                    break;
            }
            return thrs;
        }

        /// <summary>
        /// Returns true for any negative ohours; otherwise it compares ohours with the range total
        /// minus the hours of the last day, d2. With Monday to Friday at 8 hours, a
        /// Monday-to-Friday range and xW true, the threshold is 40 - 8 = 32, so 30 gives false and
        /// 35 gives true.
        /// </summary>
        public bool IsCorrectOverride(int empnbr, DateTime d1, DateTime d2, double ohours, bool xH, bool xW)
        {
            if (ohours < 0)
                return true;

            double thrs = GetTotalScheduleHours(empnbr, d1, d2, xH, xW);

            // GetHoursForADay ignores xH and xW, so a weekend or holiday d2 is still subtracted
            // even when the total left it out.
            double totdayhrs = GetHoursForADay(empnbr, d2);

            double towhrs = thrs - totdayhrs;

            if (ohours <= towhrs)
                return false;
            else
                return true;

        }

        /// <summary>
        /// Replaces EmployeeSchedule with sch before formatting, so later calls such as ToString
        /// also use sch.
        /// </summary>
        public string ToScheduleInfo(HR_SCHEDULER sch)
        {
            EmployeeSchedule = sch;
            return ToString();
        }

        /// <summary>
        /// Lists only days with hours above zero, from week 1 Monday through week 4 Sunday, each as
        /// 'Week N Day: H hours ' with a trailing space. With 8 hours on week 1 Monday alone, the
        /// result is 'Week 1 Monday: 8 hours ', and an all-zero schedule gives an empty string.
        /// </summary>
        public override string ToString()
        {
            string shrs = "";

            if (EmployeeSchedule.MondayWeek1 > 0)
                shrs = shrs + "Week 1 Monday: " + EmployeeSchedule.MondayWeek1 + " hours ";
            if (EmployeeSchedule.TuesdayWeek1 > 0)
                shrs = shrs + "Week 1 Tuesday: " + EmployeeSchedule.TuesdayWeek1 + " hours ";
            if (EmployeeSchedule.WednesdayWeek1 > 0)
                shrs = shrs + "Week 1 Wednesday: " + EmployeeSchedule.WednesdayWeek1 + " hours ";
            if (EmployeeSchedule.ThursdayWeek1 > 0)
                shrs = shrs + "Week 1 Thursday: " + EmployeeSchedule.ThursdayWeek1 + " hours ";
            if (EmployeeSchedule.FridayWeek1 > 0)
                shrs = shrs + "Week 1 Friday: " + EmployeeSchedule.FridayWeek1 + " hours ";
            if (EmployeeSchedule.SaturdayWeek1 > 0)
                shrs = shrs + "Week 1 Saturday: " + EmployeeSchedule.SaturdayWeek1 + " hours ";
            if (EmployeeSchedule.SundayWeek1 > 0)
                shrs = shrs + "Week 1 Sunday: " + EmployeeSchedule.SundayWeek1 + " hours ";

            if (EmployeeSchedule.MondayWeek2 > 0)
                shrs = shrs + "Week 2 Monday: " + EmployeeSchedule.MondayWeek2 + " hours ";
            if (EmployeeSchedule.TuesdayWeek2 > 0)
                shrs = shrs + "Week 2 Tuesday: " + EmployeeSchedule.TuesdayWeek2 + " hours ";
            if (EmployeeSchedule.WednesdayWeek2 > 0)
                shrs = shrs + "Week 2 Wednesday: " + EmployeeSchedule.WednesdayWeek2 + " hours ";
            if (EmployeeSchedule.ThursdayWeek2 > 0)
                shrs = shrs + "Week 2 Thursday: " + EmployeeSchedule.ThursdayWeek2 + " hours ";
            if (EmployeeSchedule.FridayWeek2 > 0)
                shrs = shrs + "Week 2 Friday: " + EmployeeSchedule.FridayWeek2 + " hours ";
            if (EmployeeSchedule.SaturdayWeek2 > 0)
                shrs = shrs + "Week 2 Saturday: " + EmployeeSchedule.SaturdayWeek2 + " hours ";
            if (EmployeeSchedule.SundayWeek2 > 0)
                shrs = shrs + "Week 2 Sunday: " + EmployeeSchedule.SundayWeek2 + " hours ";

            if (EmployeeSchedule.MondayWeek3 > 0)
                shrs = shrs + "Week 3 Monday: " + EmployeeSchedule.MondayWeek3 + " hours ";
            if (EmployeeSchedule.TuesdayWeek3 > 0)
                shrs = shrs + "Week 3 Tuesday: " + EmployeeSchedule.TuesdayWeek3 + " hours ";
            if (EmployeeSchedule.WednesdayWeek3 > 0)
                shrs = shrs + "Week 3 Wednesday: " + EmployeeSchedule.WednesdayWeek3 + " hours ";
            if (EmployeeSchedule.ThursdayWeek3 > 0)
                shrs = shrs + "Week 3 Thursday: " + EmployeeSchedule.ThursdayWeek3 + " hours ";
            if (EmployeeSchedule.FridayWeek3 > 0)
                shrs = shrs + "Week 3 Friday: " + EmployeeSchedule.FridayWeek3 + " hours ";
            if (EmployeeSchedule.SaturdayWeek3 > 0)
                shrs = shrs + "Week 3 Saturday: " + EmployeeSchedule.SaturdayWeek3 + " hours ";
            if (EmployeeSchedule.SundayWeek3 > 0)
                shrs = shrs + "Week 3 Sunday: " + EmployeeSchedule.SundayWeek3 + " hours ";

            if (EmployeeSchedule.MondayWeek4 > 0)
                shrs = shrs + "Week 4 Monday: " + EmployeeSchedule.MondayWeek4 + " hours ";
            if (EmployeeSchedule.TuesdayWeek4 > 0)
                shrs = shrs + "Week 4 Tuesday: " + EmployeeSchedule.TuesdayWeek4 + " hours ";
            if (EmployeeSchedule.WednesdayWeek4 > 0)
                shrs = shrs + "Week 4 Wednesday: " + EmployeeSchedule.WednesdayWeek4 + " hours ";
            if (EmployeeSchedule.ThursdayWeek4 > 0)
                shrs = shrs + "Week 4 Thursday: " + EmployeeSchedule.ThursdayWeek4 + " hours ";
            if (EmployeeSchedule.FridayWeek4 > 0)
                shrs = shrs + "Week 4 Friday: " + EmployeeSchedule.FridayWeek4 + " hours ";
            if (EmployeeSchedule.SaturdayWeek4 > 0)
                shrs = shrs + "Week 4 Saturday: " + EmployeeSchedule.SaturdayWeek4 + " hours ";
            if (EmployeeSchedule.SundayWeek4 > 0)
                shrs = shrs + "Week 4 Sunday: " + EmployeeSchedule.SundayWeek4 + " hours ";
            return shrs;
        }


        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Only the explicit Dispose path disposes _ctx, including a context the caller supplied.
        /// Errors from it are swallowed and disposed is set either way, so repeat calls do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    try
                    {
                        if (_ctx != null)
                        {
                            _ctx.Dispose();
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
            }
            disposed = true;
        }

        ~ScheduleRepository()
        {
            Dispose(false);
        }
        #endregion
    }
}
