/*
 * Builds department and division pick lists limited by the permission rows a user holds in
 * HRPASDEP. Each method reads that user's rows and joins their codes into an OR filter. It then
 * queries the matching lookup table sorted by name and returns either the DataTable or, when
 * options is true, a string of HTML option elements with the entry equal to xCode marked Selected.
 * The two methods open their own DBUtility and share nothing but the quoting helper.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Collections.Generic;
using BRADEZADataAccess;
using System.Data.SqlClient;

namespace TelsaVio
{
    public class DropDownLists
    {
        //Escape a value for use inside a quoted SQL literal
        private static string SqlText(string value)
        {
            // Null becomes an empty string instead of throwing, and each single quote is doubled,
            // so O'Neil is sent as O''Neil.
            return value == null ? "" : value.Replace("'", "''");
        }

        //Return Department Dropdown List
        public static object GetDeptList(string userid, string xCode = "", Boolean options = false)
        {
            string xCond = "";
            string xDept = "";
            DBUtility obj = new DBUtility();
            xCond = "";
            //get user permissions
            string xSQL = "SELECT * from HRPASDEP WHERE PD_USERID = '" + SqlText(userid) + "' ORDER by PD_DEPT,PD_DIV,PD_SECTION,PD_ORG DESC";
            DataTable xDt = obj.ExecuteReader(xSQL);
            foreach (DataRow dr in xDt.Rows)
            {
                xDept = Helpers.GetString(dr["PD_DEPT"]);
                // An ALL row clears only the conditions gathered from earlier rows, and rows read
                // after it still add theirs; rows ACC, ALL, HR leave just DF_NBR='HR'.
                if (xDept == "ALL")
                { xCond = ""; }
                else
                {
                    if (!string.IsNullOrEmpty(xCond))
                    { xCond = xCond + " or "; }
                    xCond = xCond + " DF_NBR='" + SqlText(xDept) + "' ";
                }
            }
            // An empty filter returns every department, which happens when the user has no
            // permission rows or when ALL is the last row that changes the filter.
            if (!string.IsNullOrEmpty(xCond))
            { xSQL = "SELECT DF_NBR, DF_NAME FROM HRDEPT WHERE " + xCond + " ORDER BY DF_NAME"; }
            else
            { xSQL = "SELECT DF_NBR, DF_NAME FROM HRDEPT ORDER BY DF_NAME"; }
            DataTable theList = obj.ExecuteReader(xSQL);
            string returnString = "";
            if (options)
            {
                foreach (DataRow dr in theList.Rows)
                {
                    returnString = returnString + "<option value='" + Helpers.GetString(dr["DF_NBR"]) + "' ";
                    // With the default empty xCode, only a department whose DF_NBR is empty is
                    // marked Selected.
                    if (xCode == Helpers.GetString(dr["DF_NBR"]))
                    { returnString = returnString +" Selected "; }
                    returnString = returnString + ">" + Helpers.GetString(dr["DF_NAME"]) + "\n";
                }
                return returnString;
            }
            else
            { return theList; }
        }

        //Return Division Dropdown List
        public static object GetDivList(string userid, string xCode = "", Boolean options = false)
        {
            DBUtility obj = new DBUtility();
            string xCond = "";
            string xDiv = "";
            xCond = "";
            string xSQL = "SELECT * from HRPASDEP WHERE PD_USERID = '" + SqlText(userid) + "' ORDER by PD_DEPT,PD_DIV,PD_SECTION,PD_ORG DESC";
            DataTable xDt = obj.ExecuteReader(xSQL);
            foreach (DataRow dr in xDt.Rows)
            {
                xDiv = Helpers.GetString(dr["PD_DIV"]);
                // Blank division codes are skipped, and there is no ALL handling here, so a user
                // whose rows all have blank PD_DIV gets every division.
                if (!string.IsNullOrEmpty(xDiv))
                {
                    if (!string.IsNullOrEmpty(xCond))
                    { xCond = xCond + " or "; }
                    xCond = xCond + " DIV='" + SqlText(xDiv) + "' ";
                }
            }
            if (!string.IsNullOrEmpty(xCond))
            { xSQL = "SELECT DIV, Division_Name FROM HR_DIVISION WHERE " + xCond + " ORDER BY Division_Name"; }
            else
            { xSQL = "SELECT DIV, Division_Name FROM HR_DIVISION ORDER BY Division_Name"; }
            DataTable theList = obj.ExecuteReader(xSQL);
            if (options)
            {

                string returnString = "";
                foreach (DataRow dr in theList.Rows)
                {
                    returnString = returnString + "<option value='" + Helpers.GetString(dr["DIV"]) + "' ";
                    if (xCode == Helpers.GetString(dr["DIV"]))
                    { returnString = returnString + " Selected "; }
                    returnString = returnString + ">" + Helpers.GetString(dr["Division_Name"]) + "\n";
                }
                return returnString;
            }
            else
            { return theList; }
        }
    }
}
