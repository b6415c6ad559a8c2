/*
 * Stores per-user preference values, with each row keyed by a user and a function-or-screen name,
 * through a LINQ to SQL data context that the repository owns and disposes. Lookups load all of a
 * user's rows with GetSettingsByUser and then filter by function in memory. The static
 * GetUserSetting and AddSetting each open their own repository per call: a read-only one for
 * reading and a tracking one for writing. AddSetting needs the tracking context because it relies
 * on change tracking to save edits to an existing row. Constructors and disposal follow the same
 * shape as ParcoRepository.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class SettingsRepository : Repository<HR_SETTING>, IDisposable
    {
        private INFOHRDBDataContext _ctx;
        private UsersRepository _u;

        public SettingsRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }
        public SettingsRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        /// <summary>
        /// Passing true turns off object tracking, which suits read-only lookups such as
        /// GetUserSetting.
        /// </summary>
        public SettingsRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }
        public SettingsRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            SetContext(ctx);
        }

        public SettingsRepository(string s, string u, string e, string le)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            this._ctx = ctx;
        }



        /// <summary>
        /// Runs one query for every row whose HS_USER equals userid and turns the result into a
        /// list. A user with no rows gets an empty list.
        /// </summary>
        public List<HR_SETTING> GetSettingsByUser(string userid)
        {
            IQueryable<HR_SETTING> a = GetAll().Where(e => e.HS_USER == userid);

            if (a != null)
            {
                return a.ToList();
            }
            return null;
        }

        /// <summary>
        /// Filtering happens on the loaded list. SingleOrDefault returns null when the user has no
        /// row for that function and throws InvalidOperationException when there are two or more,
        /// so each user/function pair must be unique.
        /// </summary>
        public HR_SETTING FindSettingByUserAndFunction(string user, string functionOrScreen)
        {
            var setting = GetSettingsByUser(user).Where(s => s.HS_FUNCORSCREEN == functionOrScreen);

            if (setting == null) return null;

            return setting.SingleOrDefault();
        }


        /// <summary>
        /// Same lookup as FindSettingByUserAndFunction, but it returns only the stored value, or
        /// null when no row matches.
        /// </summary>
        public string GetSettingByUserAndFunction(string user, string functionOrScreen)
        {
            var setting = GetSettingsByUser(user).Where(s => s.HS_FUNCORSCREEN == functionOrScreen);

            if (setting == null) return null;
            var found = setting.SingleOrDefault();
            if (found == null) return null;
            return found.HS_FUNCORSCREEN_VALUE;

        }



        /// <summary>
        /// Uses a throwaway read-only repository. The count check returns null for a missing
        /// setting before SingleOrDefault's result is dereferenced. Duplicate rows still make
        /// SingleOrDefault throw.
        /// </summary>
        public static string GetUserSetting(string user, string functionOrScreen)
        {
            using (SettingsRepository setrep = new SettingsRepository(true))
            {
                var a = setrep.GetSettingsByUser(user).Where(s => s.HS_FUNCORSCREEN == functionOrScreen);

                if (a == null) return null;

                if (a.ToList().Count == 0) return null;

                return a.SingleOrDefault().HS_FUNCORSCREEN_VALUE;
            }

        }


        /// <summary>
        /// Inserts or updates. If the user already has a row for this function, its tracked entity
        /// is edited and saved with SubmitChanges; otherwise a new entity is filled in and
        /// inserted. For example, saving value "10" for screen "grid" twice for one user leaves one
        /// row, whose value and change stamps come from the second call.
        /// </summary>
        public static int AddSetting(string user, string functionOrScreen, string newSettingValue)
        {
            using (SettingsRepository setrep = new SettingsRepository())
            {
                bool newSetting = false;
                var setting = setrep.FindSettingByUserAndFunction(user, functionOrScreen);

                if (setting == null)
                {
                    //new setting
                    newSetting = true;
                    setting = new HR_SETTING();
                }
                setting.HS_USER = user;
                setting.HS_FUNCORSCREEN = functionOrScreen;
                setting.HS_FUNCORSCREEN_VALUE = newSettingValue;
                // The audit fields take the current local time. HS_LTIME holds it as a short time
                // string in the current culture's format.
                setting.HS_LDATE = DateTime.Now;
                setting.HS_LTIME = DateTime.Now.ToShortTimeString();
                setting.HS_LUSER = user;
                setting.HS_CHANGEDATE = DateTime.Now;
                if (newSetting)
                {
                    setrep.AddSetting(setting);
                }
                else
                {
                    setrep.SubmitChanges();
                }

                return 1;

            }

        }





        public List<HR_SETTING> GetSettings()
        {
            return GetAll().ToList();
        }
        public int AddSetting(HR_SETTING e)
        {
            InsertOnSubmit(e);
            SubmitChanges();
            return (1);
        }
        /// <summary>
        /// Attach and refresh let a detached setting be written back. A failed Attach is tolerated
        /// only when the context already tracks the entity.
        /// </summary>
        public int UpdateSetting(HR_SETTING e)
        {
            try
            {
                _ctx.HR_SETTINGs.Attach(e);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, e);
            }
            catch (Exception ex)
            {
                if (_ctx.HR_SETTINGs.GetOriginalEntityState(e) == null) throw;
            }
            _ctx.SubmitChanges();
            return (1);
        }
        public int DeleteSetting(int id)
        {
            HR_SETTING e;
            e = GetById(id);
            DeleteOnSubmit(e, false);
            SubmitChanges();
            return (1);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Only an explicit Dispose disposes the context; errors from it are swallowed, and the
        /// flag stops a second pass.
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
                    catch (Exception ex)
                    {
                    }
                }
            }
            disposed = true;
        }

        private IntPtr handle;
        private bool disposed = false;

        ~SettingsRepository()
        {
            Dispose(false);
        }
    }
}
