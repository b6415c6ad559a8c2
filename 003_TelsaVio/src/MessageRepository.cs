/*
 * Reads, adds, updates and deletes HR_MESSAGE rows through a LINQ to SQL context, using the query
 * and change methods from Repository<HR_MESSAGE>. The per-user and per-employee lookups filter on
 * the UserID and EmpNbr values set by the constructors that take them. Add, update and delete each
 * submit straight away, as this class has no Commit check. Dispose releases _ctx whether it was
 * created here or passed in.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BRADEZADataAccess;

namespace TelsaVio
{
    public class MessageRepository : Repository<HR_MESSAGE>, IDisposable
    {
        private INFOHRDBDataContext _ctx;
        private UsersRepository _u;
        private IntPtr handle;
        private bool disposed;
        public MessageRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }
        /// <summary>
        /// The context is kept in _ctx only and is not passed to the base constructor. UserID and
        /// EmpNbr stay unset, so the per-user and per-employee lookups have nothing to filter by.
        /// </summary>
        public MessageRepository()
        {
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        public MessageRepository(INFOHRDBDataContext ctx,string s,string u,string e,string le)
            : base(ctx)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            SetContext(ctx);
        }
        public MessageRepository(string s, string u, string e, string le)
        {
            Serial = s;
            UserID = u;
            EmpNbr = e;
            LoginEmpnbr = le;
            _ctx = INFOHRDBDataContext.CreateContext();
        }
        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }
        /// <summary>
        /// Matches messages whose EM_LUSER equals the UserID given to the constructor.
        /// </summary>
        public List<HR_MESSAGE> GetMessageByUser()
        {
            var query = from m in GetAll()
                        where m.EM_LUSER == UserID
                        select m;
            if (query != null)
                return query.ToList();
            return null;
        }
        /// <summary>
        /// EmpNbr must hold an integer. int.Parse runs when ToList executes the query, and a null
        /// or non-numeric EmpNbr throws there.
        /// </summary>
        public List<HR_MESSAGE> GetMessageByEmpNbr()
        {
            var query = from m in GetAll()
                        where m.EM_EMPNBR.Value == int.Parse(EmpNbr)
                        select m;
            if (query != null)
                return query.ToList();
            return null;
        }
        public List<HR_MESSAGE> GetMessageByRefeNo(int refno)
        {
            var query = from m in GetAll()
                        where m.EM_REFENO == refno
                        select m;
            if (query != null)
                return query.ToList();
            return null;
        }
        public List<HR_MESSAGE> GetMessages()
        {
            return GetAll().ToList();
        }
        /// <summary>
        /// Saves at once and always returns 1.
        /// </summary>
        public int AddMessage(HR_MESSAGE m)
        {           
            InsertOnSubmit(m);
            SubmitChanges();
            return 1;
        }
        /// <summary>
        /// An error while attaching a message this context tracks is ignored, and every pending
        /// change on the context is still submitted.
        /// </summary>
        public int UpdateMessage(HR_MESSAGE m)
        {
            // Attach plus Refresh with KeepCurrentValues loads the stored values as originals, so
            // the changed fields of m become the update.
            try
            {
                _ctx.HR_MESSAGEs.Attach(m);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, m);
            }
            catch (Exception)
            {
                // The exception is ignored only when the context already tracks m.
                if (_ctx.HR_MESSAGEs.GetOriginalEntityState(m) == null) throw;
            }
            _ctx.SubmitChanges();
            return 1;
        }
        /// <summary>
        /// GetById looks up the message by its key before it is marked for deletion and the change
        /// is submitted.
        /// </summary>
        public int DeleteMessage(int id)
        {
            HR_MESSAGE m= GetById(id);
            DeleteOnSubmit(m, false);
            SubmitChanges();
            return 1;
        }
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        /// <summary>
        /// Setting disposed keeps a second call from disposing _ctx again. The finalizer passes
        /// false, so only the flag is set.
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
                    catch (Exception)
                    {
                    }
                }
            }
            disposed = true;
        }
        ~MessageRepository()
        {
            Dispose(false);
        }
    }
}
