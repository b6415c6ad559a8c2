/*
 * Looks up employee records and a user's supervisor flag through one data context, either passed
 * in or built from a connection string. Each lookup wraps the context in a new repository and
 * filters its GetAll results.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Collections.Generic;
using BRADEZADataAccess;
using System.Linq;

namespace TelsaVio
{
   public class EmployeeUtil
    {
       private IRepository<HREMP> emp;
       private INFOHRDBDataContext context;
       private IRepository<HR_EMAIL> eml;
       public EmployeeUtil(INFOHRDBDataContext ctx)
        {
            context = ctx;
        }

        public EmployeeUtil(String connection)
        {
            context = new INFOHRDBDataContext(connection);
        }

        public HREMP GetEmployeeById(int id)
        {
            emp = new Repository<HREMP>(context);
            // FirstOrDefault yields null when no employee has that number, and the first match
            // when several do.
            var a = emp.GetAll()
                .Where(e => e.ED_EMPNBR == id);

            return a.FirstOrDefault();
        }

        public List<HREMP> GetEmployeeByQuery(string sql)
        {
            // The SQL text runs as given, and its rows are mapped onto HREMP.
            var rs = context.ExecuteQuery<HREMP>(sql);
            if (rs == null) return null;

            return rs.ToList<HREMP>();
        }

        public bool IsSupervisor(string userid) {

            eml = new Repository<HR_EMAIL>(context);
            var a = eml.GetAll()
              .Where(e => e.EM_USERID == userid);

            if (a == null) return false;

            // Only the first email record for the user decides the result. No match leaves it
            // false.
            var b = a.ToList().FirstOrDefault();
            var ret = false;
            if (b != null) {
                ret = Helpers.GetBool(b.EM_IS_SUPER);
            }
            return ret;
        }
        
    }
}
