/*
 * Manages HR_DASHITEM_OVERRIDE rows, which replace a dashboard item's formula for one serial.
 * Single-item lookups, updates and deletes are tied to the inherited Serial, while the listing
 * method returns rows for every serial. Updates attach entities to the private _ctx, and the other
 * operations use inherited Repository members. Dispose disposes _ctx, including a context the
 * caller passed in.
 */
using System;
using System.Linq;
using System.Data.Linq;
using System.Data.Common;
using System.Collections.Generic;
using BRADEZADataAccess;

namespace TelsaVio
{
	public class DashItemsOverrideRepository : Repository<HR_DASHITEM_OVERRIDE>, IDisposable
	{
		private INFOHRDBDataContext _ctx;
		
		public DashItemsOverrideRepository()
		{
			this._ctx = INFOHRDBDataContext.CreateContext();
		}

		public DashItemsOverrideRepository(INFOHRDBDataContext ctx)
			: base(ctx)
		{
			this.SetContext(ctx);
		}

		public DashItemsOverrideRepository(INFOHRDBDataContext ctx, string s)
			: base(ctx)
		{
			this.Serial = s;
			this.SetContext(ctx);
		}

		public DashItemsOverrideRepository(string s)
		{
			this.Serial = s;
			this._ctx = INFOHRDBDataContext.CreateContext();
		}

		public DashItemsOverrideRepository(INFOHRDBDataContext ctx, string s, string u, string e, string le)
			: base(ctx)
		{
			this.Serial = s;
			this.UserID = u;
			this.EmpNbr = e;
			this.LoginEmpnbr = le;
			this.SetContext(ctx);
		}

		public DashItemsOverrideRepository(string s, string u, string e, string le)
		{
			this.Serial = s;
			this.UserID = u;
			this.EmpNbr = e;
			this.LoginEmpnbr = le;
			this._ctx = INFOHRDBDataContext.CreateContext();
		}

		public void SetContext(INFOHRDBDataContext ctx)
		{
			this._ctx = ctx;
		}

		/// <summary>
		/// Matches both the item code and this.Serial, so one code can carry a different override
		/// per serial; null when the current serial has none.
		/// </summary>
		public HR_DASHITEM_OVERRIDE GetDashItem(string key)
		{
			var results = GetAll().Where(d => d.DB_ITEMCODE == key && d.DB_SERIAL == this.Serial);
			if (results == null) return null;
			return results.ToList().FirstOrDefault<HR_DASHITEM_OVERRIDE>();
		}

		/// <summary>
		/// No serial filter here: rows for every serial are returned.
		/// </summary>
		public List<HR_DASHITEM_OVERRIDE> GetDashItems()
		{
			return GetAll().ToList();
		}

		public int AddDashItemOverride(HR_DASHITEM_OVERRIDE m)
		{
			InsertOnSubmit(m);
			SubmitChanges();
			return 1;
		}

		/// <summary>
		/// DB_SERIAL is overwritten with this.Serial before attaching, so the update lands on the
		/// current serial's row whatever m carried. The catch rethrows only when the context is not
		/// already tracking m.
		/// </summary>
		public int UpdateDashItemOverride(HR_DASHITEM_OVERRIDE m)
		{
			try
			{
				m.DB_SERIAL = this.Serial;
				_ctx.HR_DASHITEM_OVERRIDEs.Attach(m);
				_ctx.Refresh(RefreshMode.KeepCurrentValues, m);
			}
			catch (Exception) { if (_ctx.HR_DASHITEM_OVERRIDEs.GetOriginalEntityState(m) == null) throw; }
			
			_ctx.SubmitChanges();
			return 1;
		}

		/// <summary>
		/// Removes only the current serial's override for item code id.
		/// </summary>
		public int DeleteDashItemOverride(string id)
		{
			var target = GetDashItem(id);
			DeleteOnSubmit(target, false);
			SubmitChanges();
			return 1;
		}

		private IntPtr handle;
		private bool disposed;

		public new void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Disposes _ctx on the first explicit call only; the finalizer path just sets the flag.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (!this.disposed)
			{
				if (disposing)
				{
					_ctx.Dispose();
				}
			}
			disposed = true;
		}
		~DashItemsOverrideRepository()
		{
			Dispose(false);
		}


	}
}
