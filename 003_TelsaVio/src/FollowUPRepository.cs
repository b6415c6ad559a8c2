/*
 * Reads and writes HR_FOLLOW_UP records through a LINQ to SQL data context. Queries are raw SQL
 * with positional {n} placeholders passed to ExecuteQuery, and they return only rows whose reason
 * code the user may see through a join to HR_SECURE_FOLLOW_UP. Inserts and deletes go through the
 * base repository's submit helpers, while updates attach a detached entity directly on the stored
 * context. The context is held both by the base class and by this class.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Web.UI;
using System.Configuration.Provider;
using System.Security.Cryptography;
using System.Web.Security;
using BRADEZADataAccess;
namespace TelsaVio
{
    public class FollowUPRepository : Repository<HR_FOLLOW_UP>
    {
        /// <summary>
        /// Set by the constructor through SetContext and used for raw queries and for attaching
        /// entities on update.
        /// </summary>
        INFOHRDBDataContext _ctx;

        public FollowUPRepository(INFOHRDBDataContext ctx)
            : base(ctx)
        {
            SetContext(ctx);
        }

        public void SetContext(INFOHRDBDataContext ctx)
        {
            _ctx = ctx;
        }


        /// <summary>
        /// Returns one employee's follow-ups whose reason code is marked ACCESSABLE for the user,
        /// newest EF_FDATE first; empnbr fills {0} and userid fills {1}, so argument order must
        /// match.
        /// </summary>
        public List<HR_FOLLOW_UP> GetFollowUPs(string serial, string userid, string empnbr)
        {

            string sql = "";
            sql = "SELECT HR_FOLLOW_UP.* FROM HR_FOLLOW_UP INNER JOIN HR_SECURE_FOLLOW_UP ON HR_FOLLOW_UP.EF_FREAS = HR_SECURE_FOLLOW_UP.CODENAME";
            sql += " WHERE HR_FOLLOW_UP.EF_EMPNBR = {0}";
            sql += " AND HR_SECURE_FOLLOW_UP.USERID ={1} AND HR_SECURE_FOLLOW_UP.ACCESSABLE <> 0";
            sql += " ORDER BY EF_FDATE DESC ";

            var res = _ctx.ExecuteQuery<HR_FOLLOW_UP>(sql, empnbr, userid);

            // A null query result is passed back as null rather than an empty list.
            if (res == null)
                return null;

            return res.ToList();
        }


        /// <summary>
        /// Each placeholder is numbered with args.Count just before its value is added, so indexes
        /// always match positions in args; for example, with ebased true and no search, {0} is the
        /// date limit, {1} the user and {2} the employee.
        /// </summary>
        public List<HR_FOLLOW_UP> GetFollowUpOverview(string serial, string userid, string empnbr, bool myfollowups, string glbSeleDeptUn, int fdays, string searchby, string searchtext, bool ebased, string loginEmpnbr, bool viewOwn)
        {

            string sql = "";
            List<object> args = new List<object>();

            // A zero window becomes 5 days, so the default lists open follow-ups due up to five
            // days from now, overdue ones included.
            if (fdays == 0)
                fdays = 5;

            DateTime fdate = DateTime.Now.AddDays(fdays);

            sql = "SELECT HR_FOLLOW_UP.*";
            sql += " from (HR_FOLLOW_UP";
            sql += " LEFT JOIN HRTABL ON (HR_FOLLOW_UP.EF_FREAS_TABL = HRTABL.TB_NAME) AND (HR_FOLLOW_UP.EF_FREAS = HRTABL.TB_KEY)) ";
            sql += " LEFT JOIN HREMP ON HR_FOLLOW_UP.EF_EMPNBR = HREMP.ED_EMPNBR";
            sql += " INNER JOIN HR_SECURE_FOLLOW_UP ON HR_FOLLOW_UP.EF_FREAS = HR_SECURE_FOLLOW_UP.CODENAME";
            sql += " WHERE ";

            // An effective-date search drops the upper bound so the exact-date filter below
            // decides instead.
            if (searchby != "effdate")
            {
                sql += " HR_FOLLOW_UP.EF_FDATE <= {" + args.Count + "} AND ";
                args.Add(Helpers.UniversalDate(fdate));
            }

            sql += " HR_FOLLOW_UP.EF_COMPLETED = 0 ";
            sql += " AND HR_SECURE_FOLLOW_UP.USERID ={" + args.Count + "} AND HR_SECURE_FOLLOW_UP.ACCESSABLE <> 0";
            args.Add(userid);

            if (ebased)
            {
                sql += " AND ED_EMPNBR={" + args.Count + "}";
                args.Add(empnbr);
            }
            else
                sql += " AND " + glbSeleDeptUn;

            // Hides the logged-in employee's own rows unless viewOwn is set; combined with ebased
            // for that same employee, no rows remain.
            if (!viewOwn && (empnbr == loginEmpnbr))
            {
                sql += " AND ED_EMPNBR NOT IN({" + args.Count + "})";
                args.Add(empnbr);
            }

            if (myfollowups)
            {
                sql += " AND EF_LUSER={" + args.Count + "}";
                args.Add(userid);
            }

            string whereclause = "";

            // Filters apply only when both search values are non-empty; an unknown searchby, or an
            // effdate value that is not a date, adds no filter.
            if ((searchby.Length > 0) && (searchtext.Length > 0))
            {
                if (searchby == "Surname")
                {
                    whereclause = " AND ED_SURNAME like {" + args.Count + "}";
                    args.Add(searchtext + "%");
                }
                else if (searchby == "Empnbr")
                {
                    whereclause = " AND EF_EMPNBR = {" + args.Count + "}";
                    args.Add(searchtext);
                }
                else if (searchby == "effdate")
                {
                    if (Helpers.IsDate(searchtext))
                    {
                        whereclause = " AND EF_FDATE = {" + args.Count + "}";
                        args.Add(Helpers.UniversalDate(searchtext));
                    }
                }
                else if (searchby == "Reason")
                {
                    whereclause = " AND EF_FREAS like {" + args.Count + "}";
                    args.Add(searchtext + "%");
                }

                sql += whereclause;
            }

            sql += "  ORDER BY ED_SURNAME, EF_FDATE DESC ";

            var res = _ctx.ExecuteQuery<HR_FOLLOW_UP>(sql, args.ToArray());

            if (res == null)
                return null;

            return res.ToList();

        }



        /// <summary>
        /// Queues the insert through the base repository and submits at once; the result is always
        /// 1.
        /// </summary>
        public int AddFollowUp(HR_FOLLOW_UP fup)
        {
            InsertOnSubmit(fup);
            SubmitChanges();
            return 1;
        }

        /// <summary>
        /// Attach starts tracking an entity built outside this context, and Refresh with
        /// KeepCurrentValues loads database values as originals so the caller's values are written
        /// as changes.
        /// </summary>
        public int UpdateFollowUp(HR_FOLLOW_UP fup)
        {
            try
            {
                _ctx.HR_FOLLOW_UPs.Attach(fup);
                _ctx.Refresh(System.Data.Linq.RefreshMode.KeepCurrentValues, fup);
            }
            catch (Exception ex)
            {
                // Continues only if the entity already has tracked original state; any other
                // failure is rethrown.
                if (_ctx.HR_FOLLOW_UPs.GetOriginalEntityState(fup) == null) throw;
            }

            _ctx.SubmitChanges();

            return 1;

        }

        /// <summary>
        /// Loads the row by id through the base repository, then queues the delete and submits; the
        /// result is always 1.
        /// </summary>
        public int DeleteFollowUp(int id)
        {

            HR_FOLLOW_UP ent = GetById(id);
            DeleteOnSubmit(ent, false);
            SubmitChanges();

            return 1;
        }

        /// <summary>
        /// True only when a permission row exists for the user and code and its MAINTAINABLE value
        /// converts to true; only the first matching row is checked.
        /// </summary>
        public bool HasMaintainAccess(string serial, string usreid, string code)
        {

            string sql = "";

            sql = "SELECT * from HR_SECURE_FOLLOW_UP WHERE USERID={0}";
            sql = sql + " AND CODENAME={1}";

            var result = _ctx.ExecuteQuery<HR_SECURE_FOLLOW_UP>(sql, usreid, code);

            if (result == null)
                return false;

            var item = result.FirstOrDefault();

            if (item == null)
                return false;

            if (Helpers.GetBool(item.MAINTAINABLE.Value))
                return true;
            else
                return false;

        }


    }
}
