/*
 * Builds raw SQL text for an HR database and runs it, either through the LINQ to SQL data context
 * held by the class or through a separate DBUtility reader. GetOtherTimeOff merges recorded
 * attendance with unapproved time-off requests into one dated list, filtered by the employee
 * selection kept in the web session. GetReasonsThatWontShow checks the reason codes used in those
 * same two tables against either a user's attendance code permissions or one employee's attendance
 * matrix, and returns an HTML status message. HasVacationEntitlmentSetup inspects an employee's
 * entitlement dates. The constructors decide which context is used, and one of them turns off
 * change tracking.
 */
using BRADEZADataAccess;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Data.SqlClient;
using System.Linq;
using System.Linq.Expressions;
using System.Security.Cryptography;
using System.Web;

namespace TelsaVio
{
    //Contains functions that we can control but are specific to the cetified user's predetermined needs.
    public class ESSUtil
    {
        /// <summary>
        /// Shared by GetOtherTimeOff and HasVacationEntitlmentSetup; GetReasonsThatWontShow queries
        /// through its own DBUtility instead.
        /// </summary>
        private INFOHRDBDataContext context;
        /// <summary>
        /// Set to empty or to the given value by three constructors and left unassigned by the
        /// other two; no method here reads it.
        /// </summary>
        private string serial;

        public ESSUtil(INFOHRDBDataContext ctx)
        {
            context = ctx;
            serial = "";
        }

        public ESSUtil()
        {
            context = INFOHRDBDataContext.CreateContext();
        }

        public ESSUtil(bool readonlydb)
        {
            context = INFOHRDBDataContext.CreateContext();
            if (readonlydb)
            {
                // With object tracking off, LINQ to SQL skips identity tracking, and this context
                // cannot submit changes.
                context.ObjectTrackingEnabled = false;
            }
        }

        public ESSUtil(INFOHRDBDataContext ctx, string s) 
        {
            context = ctx;
            serial = s;
        }

        public ESSUtil(string connection)
        {
            context = new INFOHRDBDataContext(connection);
            serial = "";
            
        }

        #region Collection

        #region Other Time Off Collection
        /// <summary>
        /// d1 and d2 are date strings that are only applied when Helpers.IsDate accepts them; a
        /// positive rid leaves that one request out of the result.
        /// </summary>
        public List<OtherTimeOff> GetOtherTimeOff(string d1, string d2, int rid = 0)
        {
            string str = "SELECT * FROM ";
            str += "(";
            // Attendance branch: each row covers a single day, so From and To are both AD_DOA.
            // STATUS is mapped from AD_SOURCE, e.g. 'ESSAP' gives 'Approved', and any unlisted
            // source gives 'Info:HR'.
            str += "SELECT dbo.InitCap(ED_SURNAME + ', ' + ED_FNAME + ' (' + cast(ad_empnbr as varchar) + ')')  as 'NameAndNumber', AD_DOA as 'From', AD_DOA AS 'TO',  dbo.InitCap(dbo.GetCodeDesc(ad_reason,'ADRE')) as Reason, AD_HRS as Hours,  (case when ad_source = 'ESSAP' then 'Approved' when AD_SOURCE='TSAP' then 'TS Approved' when ad_source = 'ESSA' then 'ESS Attendance' else 'Info:HR' end ) AS 'STATUS', (case when dbo.IsLOAEmployee(ad_empnbr) = 1 then 'Yes' else 'No' end) AS LOA, AD_SOURCE as Source, ad_empnbr as EMPNBR,ED_SURNAME + ', ' + ED_FNAME  as Name  FROM HR_ATTENDANCE LEFT OUTER JOIN HREMP ON AD_EMPNBR = ED_EMPNBR ";
            str += "UNION ALL ";
            // Request branch: only requests that are not approved and not deleted, with SOURCE
            // fixed to 'REQUEST'. UNION ALL pairs columns by position, and ExecuteQuery maps them
            // to OtherTimeOff members by name, so both branches must keep the same order and
            // aliases.
            str += "SELECT  dbo.InitCap(VT_EMPNAME + ' (' + cast(VT_empnbr as varchar) + ')' ) as 'NameAndNumber', VT_FROM as 'From', VT_TO AS 'TO', dbo.GetCodeDesc(VT_reason,'ADRE') as Reason, VT_HRS as Hours,  dbo.InitCap(VT_APPROVED) AS 'STATUS', (case when dbo.IsLOAEmployee(vt_empnbr) = 1 then 'Yes' else 'No' end)  AS LOA, 'REQUEST'  AS SOURCE,  vt_empnbr as EMPNBR, vt_empname as Name FROM HR_VACTIMEOFF_REQ  LEFT OUTER JOIN HREMP ON VT_EMPNBR = ED_EMPNBR   WHERE VT_APPROVED <> 'APPROVED' AND ( VT_DELFLAG IS NULL OR VT_DELFLAG = 0) ";
            
            if (rid > 0)
            {
                // Appended before the derived table is closed, so it only filters the request
                // branch; rid 42 drops request 42 and leaves attendance rows untouched.
                str += " AND VT_REQID <> " + rid;
            }
            str += ") AS TBL ";
            
            // The session value is spliced in as a WHERE condition on HREMP, so this needs a
            // current HTTP context with that session key set.
            str = str + " WHERE TBL.EMPNBR IN (SELECT ED_EMPNBR FROM HREMP WHERE " + HttpContext.Current.Session["glbSeleEMP"] + ")";

            // From >= d1 and To <= d2 keep only entries lying wholly inside the range, so a
            // request that crosses either bound is dropped.
            if (Helpers.IsDate(d1))
            {
                str = str + " AND [FROM] >= '" + Helpers.UniversalDate(d1) + "'";
            }
            if (Helpers.IsDate(d2))
            {
                str = str + " AND [TO] <= '" + Helpers.UniversalDate(d2) + "'";

            }

            str += " ORDER BY  Name,reason,[From]";
            var result = context.ExecuteQuery<OtherTimeOff>(str);
            //make sure we get the results
            if (result == null)
            {
                return null;
            }
            // ToList enumerates the result, which is when the query actually runs.
            return result.ToList<OtherTimeOff>();
        }
        #endregion
        #endregion

        #region Helpers
        /// <summary>
        /// The query looks for the employee's row only when ED_EFDATE or ED_ETDATE is null. No such
        /// row (both dates set, or no employee) gives true; a match gives false. SingleOrDefault
        /// throws if more than one row matches.
        /// </summary>
        public bool HasVacationEntitlmentSetup(string empnbr)
        {
            string str = "SELECT * FROM HREMP WHERE (ED_EFDATE IS NULL or ED_ETDATE IS  NULL) AND ED_EMPNBR={0}";

            var result = context.ExecuteQuery<HREMP>(str, empnbr);
            //make sure we get the results
            if (result == null)
            {
                return true;
            }

            HREMP emp = result.SingleOrDefault();
            if (emp == null)
            {
                return true;
            }

            return false;
        }
        
        //check for codes that wont show in calendar and drop downs
        public string GetReasonsThatWontShow(string UserID, string Empnbr, string deptsec,bool checkmatrix = false)
        {
            DBUtility util = new DBUtility(true, "");
            // deptsec is appended unchanged as a SQL condition restricting which employees'
            // requests are examined.
            string str = "SELECT DISTINCT VT_REASON FROM HR_VACTIMEOFF_REQ REQ LEFT OUTER JOIN HREMP ON VT_EMPNBR = ED_EMPNBR WHERE (VT_DELFLAG is null or VT_DELFLAG = 0) AND " + deptsec;
            
            var reqtr  = util.ExecuteReader(str);
            string requestwont = "";
            // Apostrophes are doubled so the user ID fits inside a quoted SQL literal.
            string safeUserID = (UserID ?? "").Replace("'", "''");
            DataTable res;
            // Calendar mode: a distinct request reason is listed as hidden when the user has no
            // HR_SECURE_ATTENDANCE row with ACCESSABLE = 1 for that code, or when the lookup
            // returns null.
            if (!checkmatrix)
            {
                foreach (DataRow drow in reqtr.Rows)
                {
                    str = "SELECT CODENAME FROM HR_SECURE_ATTENDANCE WHERE USERID='" + safeUserID + "' AND ACCESSABLE = 1  AND CODENAME='" + QuoteValue(drow["VT_REASON"]) + "'";
                    res = util.ExecuteReader(str);
                    if (res == null)
                    {
                        requestwont += drow["VT_REASON"] + ",";
                    }
                    else
                    {
                        if (res.Rows.Count == 0)
                        {
                            requestwont += drow["VT_REASON"] + ",";
                        }
                    }
                }

            }
            
            // Attendance reasons are fetched in both modes, because the matrix branch below
            // iterates them too.
            str = "SELECT DISTINCT AD_REASON FROM HR_ATTENDANCE REQ LEFT OUTER JOIN HREMP ON AD_EMPNBR = ED_EMPNBR WHERE " + deptsec;
            var attendtr = util.ExecuteReader(str);

             string attendwont = "";

             if (!checkmatrix)
             {
                 foreach (DataRow drow in attendtr.Rows)
                 {
                     str = "SELECT CODENAME FROM HR_SECURE_ATTENDANCE WHERE USERID='" + safeUserID + "' AND ACCESSABLE = 1  AND CODENAME='" + QuoteValue(drow["AD_REASON"]) + "'";
                     res = util.ExecuteReader(str);
                     if (res == null)
                     {
                         attendwont += drow["AD_REASON"] + ",";
                     }
                     else
                     {
                         if (res.Rows.Count == 0)
                         {
                             attendwont += drow["AD_REASON"] + ",";
                         }
                     }
                 }
             }


             string reqdd = "";
             string atddd = "";

             // Matrix mode fills only the dropdown lists, and calendar mode fills only the
             // calendar lists. Int32.Parse throws if Empnbr is not numeric.
             if (checkmatrix)
             {
                 using (EmployeeRepository empr = new EmployeeRepository())
                 {
                 var emp = empr.GetEmployee("", UserID, Int32.Parse(Empnbr));
                 string pt = QuoteValue(emp.ED_PT);
                 foreach (DataRow drow in reqtr.Rows)
                 {

                     // AM_PT holds a comma-separated list, so the four tests match pt as the whole
                     // value, in the middle, at the end or at the start. pt 'FT' matches 'FT',
                     // 'PT,FT,CS', 'PT,FT' and 'FT,CS', but not 'FTX'.
                     str = "SELECT distinct AM_REASON  FROM [HRATT_MATRIX] WHERE (AM_PT = '" + pt + "' OR AM_PT LIKE '%," + pt + ",%' OR AM_PT LIKE '%," + pt + "' OR AM_PT LIKE '" + pt + ",%') AND AM_REASON='" + QuoteValue(drow["VT_REASON"]) + "'";
                     res = util.ExecuteReader(str);
                     if (res == null)
                     {
                         reqdd += drow["VT_REASON"] + ",";
                     }
                     else
                     {
                         if (res.Rows.Count == 0)
                         {
                             reqdd += drow["VT_REASON"] + ",";
                         }
                     }
                 }

                 foreach (DataRow drow in attendtr.Rows)
                 {
                     str = "SELECT distinct AM_REASON  FROM [HRATT_MATRIX] WHERE (AM_PT = '" + pt + "' OR AM_PT LIKE '%," + pt + ",%' OR AM_PT LIKE '%," + pt + "' OR AM_PT LIKE '" + pt + ",%') AND AM_REASON='" + QuoteValue(drow["AD_REASON"]) + "'";
                     res = util.ExecuteReader(str);
                     if (res == null)
                     {
                         atddd += drow["AD_REASON"] + ",";
                     }
                     else
                     {
                         if (res.Rows.Count == 0)
                         {
                             atddd += drow["AD_REASON"] + ",";
                         }
                     }
                 }
                 }
             }

            // Each code list ends with a trailing comma. An empty return means every reason code
            // found will show.
            string strstatus = "";
            if (requestwont != "")
            {
                strstatus += "Calendar wont show: " + requestwont + " for " + UserID + " and employee number " + Empnbr + ". These reasons exist in request table.<br> ";
            }
            if (attendwont != "")
            {
                strstatus += "Calendar wont show: " + attendwont + " for " + UserID + " and employee number " + Empnbr + ". These reasons exist in attendance table.<br> ";
            }

            if (reqdd != "")
            {
                strstatus += "Time request DropDown wont show: " + reqdd + " for " + UserID + " and employee number " + Empnbr + ". These reasons exist in request table.<br> ";
            }
            if (atddd != "")
            {
                strstatus += "Time Request DropDown wont show: " + atddd + " for " + UserID + " and employee number " + Empnbr + ". These reasons exist in attendance table.<br> ";
            }

             return strstatus;
        }

        /// <summary>
        /// Doubles apostrophes so a column value can be placed inside a quoted SQL literal;
        /// Convert.ToString turns null into an empty string.
        /// </summary>
        private static string QuoteValue(object value)
        {
            return (Convert.ToString(value) ?? "").Replace("'", "''");
        }
        #endregion
    }
}
