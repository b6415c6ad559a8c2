/*
 * Reads and writes the company record (HRParco) through a LINQ to SQL data context, which the
 * repository owns and disposes. Constructors either take a context from the caller or create their
 * own, and can switch object tracking off for read-only use. GetTheCompanyName puts a cache in
 * front of GetCompanyName, which reads PC_NAME from the first record. The Email methods insert,
 * update and delete records, and each one submits its changes at once.
 */
using System;
using System.Linq;
using System.Text;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class ParcoRepository : Repository<HRParco>, IDisposable
    {
        private INFOHRDBDataContext _ctx;
        private UsersRepository _u;

        public ParcoRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }
        public ParcoRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        /// <summary>
        /// With readonlydb true, object tracking is switched off, so entities read here can't be
        /// changed and then saved through this context. GetTheCompanyName uses this form because it
        /// only reads.
        /// </summary>
        public ParcoRepository(bool readonlydb)
        {
            _ctx = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
                _ctx.ObjectTrackingEnabled = false;
        }
        public ParcoRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            SetContext(ctx);
        }

        public ParcoRepository(string s, string u, string e, string le)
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
        /// Loads every record into memory and takes the first one, so an empty table returns null
        /// rather than throwing.
        /// </summary>
        public HRParco GetParco()
        {
            HRParco parco = GetAll().ToList().FirstOrDefault();

            return parco;
        }

        /// <summary>
        /// Any failure, including a null record from GetParco, returns the fixed fallback text
        /// instead of an exception.
        /// </summary>
        public string GetCompanyName()
        {
            string r = "";
            try
            {
                r = GetParco().PC_NAME;
            }
            catch
            {
                r = "No Company Name Found";
            }
            return r;

        }
        /// <summary>
        /// The cache is checked first, and an empty string there counts as a miss. On a miss the
        /// database is read, and the result is stored under CompanyName with a lifetime of 20. The
        /// fallback text is cached the same way as a real name.
        /// </summary>
        public static string GetTheCompanyName()
        {
            string r = Helpers.GetString(Helpers.GetFromCache("CompanyName"));
            if (r == "")
            {
                using (ParcoRepository prr = new ParcoRepository(true))
                {
                    r = prr.GetCompanyName();
                    Helpers.AddToCache("CompanyName", r, 20);
                }
            }
            return r;
        }


        public int AddEmail(HRParco e)
        {
            InsertOnSubmit(e);
            SubmitChanges();
            return (1);
        }
        /// <summary>
        /// Attach makes the context track a detached entity, and the refresh with KeepCurrentValues
        /// keeps the entity's own values as the changes to write. If Attach throws but the context
        /// already tracks the entity, the update still goes ahead; an untracked entity rethrows.
        /// </summary>
        public int UpdateEmail(HRParco e)
        {
            try
            {
                _ctx.HRPARCOs.Attach(e);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, e);
            }
            catch (Exception ex)
            {
                if (_ctx.HRPARCOs.GetOriginalEntityState(e) == null) throw;
            }
            _ctx.SubmitChanges();
            return (1);
        }
        public int DeleteEmail(int id)
        {
            HRParco e;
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
        /// The flag makes repeated calls harmless. Only an explicit Dispose (disposing true)
        /// disposes the context, and any error from that is swallowed. The finalizer passes false,
        /// so it leaves the context alone.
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

        ~ParcoRepository()
        {
            Dispose(false);
        }
    }
}
