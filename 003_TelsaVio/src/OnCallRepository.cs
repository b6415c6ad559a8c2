/*
 * Reads and maintains HR_ONCALL_HOUR rows over LINQ to SQL, and turns a date into an on-call hour
 * count and pay value. The constructors that take no serial load the first row GetAll yields into
 * a cached field. GetNumOnCallHoursAndPay first asks HolidayRepository whether the date is a
 * holiday for the employee, then reads that weekday's pair from the cached row and puts fixed
 * values in place on a holiday. Add, update and delete call SubmitChanges only when the Commit
 * flag is set. Dispose releases the context the repository holds.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Transactions;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class OnCallRepository : Repository<HR_ONCALL_HOUR>, IDisposable
    {
        /// <summary>
        /// Context used for Attach, Refresh and SubmitChanges in UpdateMachine, and the one Dispose
        /// releases. Constructors that take ctx store it here; the others create their own.
        /// </summary>
        INFOHRDBDataContext _ctx;
        private IntPtr handle = new IntPtr();
        private bool disposed = false;
        /// <summary>
        /// Row cached by SetOnCallHours. It is null when the table is empty, and the constructors
        /// that take a serial never set it.
        /// </summary>
        HR_ONCALL_HOUR oncallhours;       

        public OnCallRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
            SetOnCallHours();
        }

        public OnCallRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            SetOnCallHours();
        }

        public OnCallRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
            {
                // With object tracking off, LINQ to SQL does not track the entities it returns and
                // will not submit changes through this context, so this form suits reads only.
                _ctx.ObjectTrackingEnabled = false;
            }
            SetOnCallHours();
        }

        /// <summary>
        /// Takes the first row GetAll yields, with no ordering. If there are several rows, which
        /// one is cached depends on the database. FirstOrDefault gives null on an empty table.
        /// </summary>
        private void SetOnCallHours()
        {
            IQueryable<HR_ONCALL_HOUR> oncallhours;
            oncallhours = from och in GetAll()
                         select och;

            this.oncallhours = oncallhours.FirstOrDefault();
        }

        

        /// <summary>
        /// Returns the row cached at construction rather than querying again, so changes saved
        /// later are not seen here.
        /// </summary>
        public HR_ONCALL_HOUR GetOnCallHours()
        {
            return this.oncallhours;
        }


        
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        /// <summary>
        /// The constructors that take a serial set the caller identity and the Commit flag but do
        /// not load the cached on-call row, so GetOnCallHours() returns null on them.
        /// </summary>
        public OnCallRepository(INFOHRDBDataContext ctx, string serial, string empnbr, string loginempnbr, string userid, bool c)
            : base(ctx)
        {
            SetContext(ctx);

            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;
            
            this.Commit = c;
        }

        public OnCallRepository(string serial, string empnbr, string loginempnbr, string userid, bool c)
        {
            _ctx = INFOHRDBDataContext.CreateContext();

            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;

 
            this.Commit = c;

        }

        /// <summary>
        /// Looks up one row by key through the base GetById, without using the cached row.
        /// </summary>
        public HR_ONCALL_HOUR GetOnCallHours(int id)
        {
            return GetById(id);
        }

        /// <summary>
        /// Returns two values: index 0 is the hour count and index 1 the pay value. A Wednesday
        /// that is not a holiday yields {WednesdayNumHrsOnCall, WednesdayHrsOnCallPay}; any holiday
        /// yields {14.5, 4} whatever the weekday. It reads the cached row, so it needs a
        /// constructor that called SetOnCallHours.
        /// </summary>
        public double[] GetNumOnCallHoursAndPay(DateTime d1, int empnbr)
        {
            double[] numhr = new double[2];
            bool isholiday = false;
            // The holiday check uses its own short-lived HolidayRepository, disposed at the end of
            // the block, not this repository's context.
            using(HolidayRepository hr = new HolidayRepository(true))
            {
                isholiday = hr.IsHoliday(d1, empnbr, null, true);                
            }

            switch (d1.DayOfWeek)
            {
                case DayOfWeek.Sunday:
                    numhr[0] = this.oncallhours.SundayNumHrsOnCall;
                    numhr[1] = this.oncallhours.SundayHrsOnCallPay;
                    break;
                case DayOfWeek.Monday :
                    numhr[0] = this.oncallhours.MondayNumHrsOnCall;
                    numhr[1] = this.oncallhours.MondayHrsOnCallPay;
                    break;
                case DayOfWeek.Tuesday  :
                    numhr[0] = this.oncallhours.TuesdayNumHrsOnCall;
                    numhr[1] = this.oncallhours.TuesdayHrsOnCallPay;
                    break;
                case DayOfWeek.Wednesday :
                    numhr[0] = this.oncallhours.WednesdayNumHrsOnCall;
                    numhr[1] = this.oncallhours.WednesdayHrsOnCallPay;
                    break;
                case DayOfWeek.Thursday :
                    numhr[0] = this.oncallhours.ThursdayNumHrsOnCall;
                    numhr[1] = this.oncallhours.ThursdayHrsOnCallPay;
                    break;
                case DayOfWeek.Friday  :
                    numhr[0] = this.oncallhours.FridayNumHrsOnCall;
                    numhr[1] = this.oncallhours.FridayHrsOnCallPay;
                    break;
                case DayOfWeek.Saturday :
                    numhr[0] = this.oncallhours.SaturdayNumHrsOnCall;
                    numhr[1] = this.oncallhours.SaturdayHrsOnCallPay;
                    break;
            }

            // The holiday values are set after the switch, so they override every weekday value.
            if (isholiday)
            {
                numhr[0] = 14.5;
                numhr[1] = 4;
            }

            return numhr;
        }

        /// <summary>
        /// Sorted by CH_ID, highest first.
        /// </summary>
        public List<HR_ONCALL_HOUR> GetAllOnCallHours()
        {
            IQueryable<HR_ONCALL_HOUR> onCallHours = from m in GetAll()
                                                 orderby m.CH_ID descending
                                                 select m;

            return onCallHours.ToList();
        }


        /// <summary>
        /// Returns 1 whether or not the insert was submitted. When Commit is false, a later
        /// SubmitChanges must send it.
        /// </summary>
        public int AddMachine(HR_ONCALL_HOUR h)
        {
            InsertOnSubmit(h);
            if (this.Commit)
            {
                SubmitChanges();
            }
            return 1;
        }

        public int UpdateMachine(HR_ONCALL_HOUR h)
        {
            try
            {
                // Attach failures for an entity this context tracks are ignored, as in the other
                // repositories, so its changes still go out on submit.
                _ctx.HR_ONCALL_HOURs.Attach(h);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, h);
            }
            catch (System.Exception)
            {
                if (_ctx.HR_ONCALL_HOURs.GetOriginalEntityState(h) == null) throw;
            }

            // With Commit false, the attached changes wait for a later SubmitChanges on this same
            // context.
            if (this.Commit)
            {
                _ctx.SubmitChanges();
            }
            return 1;
        }

        public int DeleteMachine(int id)
        {
            HR_ONCALL_HOUR h = GetById(id);
            DeleteOnSubmit(h, false);
            if (this.Commit)
            {
                SubmitChanges();
            }
            return 1;
        }


        #region IDisposable Members


        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        // Protected implementation of Dispose pattern.
        protected virtual void Dispose(bool disposing)
        {
            // The disposed flag makes repeat calls do nothing, and any exception from disposing
            // the context is swallowed. The finalizer path passes false, which leaves the context
            // alone.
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

        // Use C# destructor syntax for finalization code.
        ~OnCallRepository()
        {
            // Simply call Dispose(false).
            Dispose(false);
        }

        #endregion
    }
}
