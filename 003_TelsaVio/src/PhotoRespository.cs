using System;
using System.Collections.Generic;
using System.Linq;
using BRADEZADataAccess;
using System.Data.Linq;
using System.Data.Linq.SqlClient;
using log4net;

namespace TelsaVio
{
    /// <summary>
    /// Photo repository. It owns _ctx and disposes it in Dispose, even when the context was passed
    /// in by the caller.
    /// </summary>
    public class PhotoRespository : Repository<HR_PHOTO>, IDisposable
    {
        INFOHRDBDataContext _ctx;

        public PhotoRespository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }
        public PhotoRespository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }

        public HR_PHOTO GetPhoto(int id)
        {
            HR_PHOTO photo = GetById(id);
            if (photo != null)
            { 
                return photo; 
            }
            
            return null;
        }

        public byte[] GetPhoto(string serial, string userid, int empnbr)
        {
            var h = GetAll().Where(p => p.PT_EMPNBR == empnbr);

            if (h == null) { return null; }
            // SingleOrDefault throws if more than one photo row has this employee number. No row,
            // or a row without an image, yields null.
            HR_PHOTO photo = h.SingleOrDefault();
            if (photo == null || photo.PT_PHOTO == null) { return null; }
            return photo.PT_PHOTO.ToArray();
        }

        public byte[] GetPhoto(List<HR_PHOTO> photos, int empnbr) 
        {
            var h = photos.Where(p => p.PT_EMPNBR == empnbr);

            if (h == null) { return null; }
            // Same rule as the database lookup, applied to an already loaded list.
            HR_PHOTO photo = h.SingleOrDefault();
            if (photo == null || photo.PT_PHOTO == null) { return null; }
            return photo.PT_PHOTO.ToArray();
        }

        public byte[] GetPhotoByUserID(string serial, string userid)
        {
            UsersRepository ur = new UsersRepository();
            HR_PHOTO p;
            // Single throws when no user, or more than one, has this login, so an unknown login
            // raises rather than returning null.
            var empnbr = ur.GetAll().Where(u => u.USERID == userid).Select(u => u.EMPNBR).Single();

            if (empnbr != null)
            {
                p = GetAll().Where(p1 => p1.PT_EMPNBR == empnbr).SingleOrDefault();
                if (p == null || p.PT_PHOTO == null) { return null; }

                return p.PT_PHOTO.ToArray();
            }

            return null;
        }

        public List<HR_PHOTO> GetPhotos(string serial)
        {
            var h = GetAll();
            if (h == null) { return null; }
            return h.ToList();
        }


        public int AddPhoto(HR_PHOTO p) 
        {
            InsertOnSubmit(p);
            SubmitChanges();
            // Always reports one record. Failures surface only as exceptions from SubmitChanges.
            return 1;
        }

        public int UpdatePhoto(HR_PHOTO p) 
        {
            // A failed Attach is ignored when this context tracks the photo, so SubmitChanges
            // still runs. Any other failure, such as another photo with the same key, is thrown.
            try
            {
                _ctx.HR_PHOTOs.Attach(p);
                _ctx.Refresh(RefreshMode.KeepCurrentValues, p);
            }
            catch (Exception)
            { 
                if (_ctx.HR_PHOTOs.GetOriginalEntityState(p) == null) throw;
            }
            
            _ctx.SubmitChanges();
            return 1;
        }

        public int DeletePhoto(int id) 
        {
            HR_PHOTO photo = GetById(id);
            DeleteOnSubmit(photo, false);
            SubmitChanges();
            return 1;
        }

        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        IntPtr handle;
        bool disposed = false;      // to detect redundant calls

        protected virtual void Dispose(bool disposing)
        {
            // Check to see if Dispose has already been called.
            if (!this.disposed)
            {
                // Only the explicit Dispose path touches _ctx, because during finalization the
                // context may already have been finalized.
                if (disposing)
                {
                    // dispose managed resources
                    try
                    {
                        // Exceptions from disposing the context are swallowed, so Dispose does not
                        // throw from here.
                        _ctx.Dispose();
                    }
                    catch (Exception)
                    { 
                    }
                }

                // Note that this is not thread safe.
                // Another thread could start disposing the object
                // after the managed resources are disposed,
                // but before the disposed flag is set to true.
                // If thread safety is necessary, it must be
                // implemented by the client.

            }
            disposed = true;
        }

        // Use C# destructor syntax for finalization code.
        // This destructor will run only if the Dispose method
        // does not get called.
        ~PhotoRespository()
        {
            // Do not re-create Dispose clean-up code here.
            // Calling Dispose(false) is optimal in terms of
            // readability and maintainability.
            Dispose(false);
        }

        #endregion
    }
}
