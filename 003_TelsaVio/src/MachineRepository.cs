/*
 * Manages HR_MACHINE_NUM rows through a LINQ to SQL context, either supplied by the caller or
 * created by the constructors without a ctx argument. Add, update and delete call SubmitChanges
 * only when Commit is true, so a caller that sets it to false must submit the changes itself.
 * ToString reads the whole table into a comma-joined list of machine numbers, which IsMachine
 * searches on each call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BRADEZADataAccess;


namespace TelsaVio
{
    public class MachineRepository : Repository<HR_MACHINE_NUM>, IDisposable
    {
        private INFOHRDBDataContext _ctx;

        private IntPtr handle;
        private bool disposed = false;

        public MachineRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            this.SetContext(ctx);
        }

        public MachineRepository()
        {
            this._ctx = INFOHRDBDataContext.CreateContext();
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            this._ctx = ctx;
        }

        public MachineRepository(INFOHRDBDataContext ctx,
            string serial,
            string empnbr,
            string loginempnbr,
            string userid,
            bool c)
            : base(ctx)
        {
            this.SetContext(ctx);
            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;
            this.Commit = c;
        }

        public MachineRepository(string serial,
            string empnbr,
            string loginempnbr,
            string userid,
            bool c)
        {
            this._ctx = INFOHRDBDataContext.CreateContext();
            this.Serial = serial;
            this.UserID = userid;
            this.EmpNbr = empnbr;
            this.LoginEmpnbr = loginempnbr;
            this.Commit = c;
        }


        public HR_MACHINE_NUM GetMachine(int id)
        {
            return GetById(id);
        }

        /// <summary>
        /// Returns every machine sorted by DESCRIPTION.
        /// </summary>
        public List<HR_MACHINE_NUM> GetMachines()
        {
            var machines = from m in GetAll()
                           orderby m.DESCRIPTION
                           select m;

            return machines.ToList();
        }

        /// <summary>
        /// Returns 1 whether or not the insert was submitted.
        /// </summary>
        public int AddMachine(HR_MACHINE_NUM h)
        {
            InsertOnSubmit(h);

            if (Commit == true)
            {
                SubmitChanges();
            }
            return 1;
        }

        /// <summary>
        /// Attaches and refreshes with KeepCurrentValues so the caller's values are written as
        /// changes; an exception is ignored only when the context already tracks h.
        /// </summary>
        public int UpdateMachine(HR_MACHINE_NUM h)
        {
            try
            {
                this._ctx.HR_MACHINE_NUMs.Attach(h);
                this._ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, h);
            }
            catch (Exception ex) { if (this._ctx.HR_MACHINE_NUMs.GetOriginalEntityState(h) == null) throw; }

            if (Commit == true)
            {
                _ctx.SubmitChanges();
            }
            return (1);
        }

        /// <summary>
        /// Loads the row by id and marks it for deletion; the false argument is passed through to
        /// the base DeleteOnSubmit.
        /// </summary>
        public int DeleteMachine(int id)
        {
            HR_MACHINE_NUM hp = GetById(id);
            DeleteOnSubmit(hp, false);

            if (Commit == true)
            {
                SubmitChanges();
            }
            return 1;
        }

        /// <summary>
        /// Exact, case-sensitive match against the split list; each call runs the full table query
        /// in ToString.
        /// </summary>
        public bool IsMachine(string machine)
        {
            return this.ToString().Split(',').Contains(machine);
        }

        /// <summary>
        /// Queries the table directly and follows each MACHINE_NUM with a comma, so machines "A"
        /// and "B" give "A,B," and an empty table gives "".
        /// </summary>
        public override string ToString()
        {
            String p = "";
            string q = "";
            q = "SELECT * FROM HR_MACHINE_NUM order by DESCRIPTION ";



            var MachinesQry = _ctx.ExecuteQuery<BRADEZADataAccess.HR_MACHINE_NUM>(q);

            if (MachinesQry == null)
            {
                return null;
            }
            List<HR_MACHINE_NUM> machines = MachinesQry.ToList();

            foreach (HR_MACHINE_NUM cc in machines)
            {
                p = p + cc.MACHINE_NUM + ",";
            }

            return p;
        }

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Exceptions from disposing the context are swallowed, so this method does not throw them.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    try { this._ctx.Dispose(); }
                    catch (Exception ex) { }
                }
            }
            disposed = true;
        }

        ~MachineRepository()
        {
            Dispose(false);
        }


    }
}
