/*
 * Computes leave balances for one employee from HREMP, HRENTHRS and HR_ATTENDANCE.
 * getVacOutstanding adds the current and previous vacation amounts, subtracts the VAC hours
 * recorded in HR_ATTENDANCE within the employee's entitlement dates, and returns the text
 * "balance|from|to". getHrsOutstanding returns the same format from the newest matching HRENTHRS
 * row for a type key. GetCTOuts nets all overtime hours against all compensatory time taken. Each
 * public method first sets the thread culture from the session, and that culture then controls how
 * numbers and dates are parsed and turned into text.
 */
using System;
using System.Data;

using BRADEZADataAccess;

namespace TelsaVio
{
    public class EntitlementBalance
    {
        //Escape a value for use inside a quoted SQL literal
        private static string SqlText(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }

        //get vacation outstanding
        public static string getVacOutstanding(string xEmpnbr)
        {
            //set language information
            try
            {
                // If there is no HttpContext or session, or MyCulture is missing or is not a
                // CultureInfo, an exception occurs and the catch falls back to en-US.
                var _req = System.Web.HttpContext.Current;
                System.Threading.Thread.CurrentThread.CurrentCulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
                System.Threading.Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
            }
            catch (Exception)
            {
                var ci = new System.Globalization.CultureInfo("en-US");
                System.Threading.Thread.CurrentThread.CurrentCulture = ci;
                System.Threading.Thread.CurrentThread.CurrentUICulture = ci;
            }

            string vacd = null;
            string sQry = null;
            double xbal = 0;
            DBUtility dBUtility = new DBUtility();
            try
            {
                sQry = "";
                // This value is returned unchanged when no HREMP row matches, giving an empty
                // balance and empty dates in three fields.
                vacd = "||";
                sQry = "SELECT ED_EFDATE,ED_ETDATE, ED_VAC,ED_PVAC,ED_VACT,ED_SICK,ED_PSICK,ED_SICKT FROM HREMP ";
                sQry = sQry + " WHERE ED_EMPNBR ='" + SqlText(xEmpnbr) + "'";
                DataRow drEmp = dBUtility.GetDataRow(sQry);
                if (drEmp == null) { return vacd; }
                xbal = 0;
                // For example, ED_VAC 10 plus ED_PVAC 5, minus 3 VAC hours taken in the range,
                // gives 12 and the result "12|from|to".
                xbal += Helpers.GetDouble(drEmp["ED_VAC"]);
                xbal += Helpers.GetDouble(drEmp["ED_PVAC"]);
                
                // Get Taken From HR Attendance
                if (Helpers.IsDateObject(drEmp["ED_EFDATE"]) && Helpers.IsDateObject(drEmp["ED_ETDATE"]))
                {
                    xbal -= GetTakenByReason(xEmpnbr, "VAC",Convert.ToDateTime(drEmp["ED_EFDATE"]), Convert.ToDateTime(drEmp["ED_ETDATE"]));
                }
                // Concatenating the double formats it with the thread culture set above, so the
                // decimal separator follows the session culture.
                vacd = xbal + "|";
                if (Helpers.IsDateObject(drEmp["ED_EFDATE"]) & (Helpers.IsDateObject(drEmp["ED_ETDATE"])))
                {
                    vacd = vacd + Helpers.UniversalDate(drEmp["ED_EFDATE"]) + "|" + Helpers.UniversalDate(drEmp["ED_ETDATE"]);
                }
                else
                {
                    vacd = vacd + "|";
                }
            }
            catch (Exception ex)
            {
                // The message is written to the FlexExceptions file through Helpers.AppendToFile
                // before the exception is rethrown, so the caller still sees the failure.
                Helpers.AppendToFile(xEmpnbr + " does not have proper vacation entitlment. Please check the start/end date. Make sure they are entered. If this employee shouldn't have vacation entitlement then ignore this error", "FlexExceptions");
                throw ex;
            }
            return vacd;
        }

        /* Get Displayed Amount Over Period from HR Attendance */
        public static double GetTakenByReason(string xEmpNo, string reason, DateTime d1, DateTime d2)
        {
            //set language information
            try
            {
                var _req = System.Web.HttpContext.Current;
                System.Threading.Thread.CurrentThread.CurrentCulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
                System.Threading.Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
            }
            catch (Exception)
            {
                var ci = new System.Globalization.CultureInfo("en-US");
                System.Threading.Thread.CurrentThread.CurrentCulture = ci;
                System.Threading.Thread.CurrentThread.CurrentUICulture = ci;
            }

            // Both range ends are inclusive on AD_DOA, and only rows whose AD_REASON equals the
            // given reason are counted; the sum is converted through Helpers.GetDouble.
            string query = "SELECT SUM(AD_HRS) AS TOTALHRS FROM HR_ATTENDANCE WHERE AD_EMPNBR='"+SqlText(xEmpNo)+"' AND AD_DOA >= '" +Helpers.UniversalDate(d1)+ "' AND AD_DOA <= '" +Helpers.UniversalDate(d2)+ "' AND AD_REASON ='" +SqlText(reason)+"'";
            DBUtility dBUtility = new DBUtility();
            double amount = Helpers.GetDouble(dBUtility.ExecuteScalar(query));
            return amount;
        }

        //get Comp. Time Outstanding
        public static double GetCTOuts(string xEmpNo)
        {
            //set language information
            try
            {
                var _req = System.Web.HttpContext.Current;
                System.Threading.Thread.CurrentThread.CurrentCulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
                System.Threading.Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
            }
            catch (Exception)
            {
                var ci = new System.Globalization.CultureInfo("en-US");
                System.Threading.Thread.CurrentThread.CurrentCulture = ci;
                System.Threading.Thread.CurrentThread.CurrentUICulture = ci;
            }

            double outs = 0;
            DBUtility dBUtility = new DBUtility();
            string cQry = null;
            outs = 0;
            //Apply overtime hours earned
            cQry = "SELECT SUM(AD_HRS) AS SUMHOURS FROM HR_ATTENDANCE ";
            cQry = cQry + " WHERE AD_EMPNBR = '" + SqlText(xEmpNo) + "'";
            cQry +=  " AND AD_REASON LIKE 'OT%'";
            double totalearned = Helpers.GetDouble(dBUtility.ExecuteScalar(cQry));
            if (totalearned != 0) {outs += totalearned;}

            //Apply comp. time taken
            cQry = "SELECT SUM(AD_HRS) AS SUMHOURS FROM HR_ATTENDANCE ";
            cQry = cQry + " WHERE AD_EMPNBR = '" + SqlText(xEmpNo) + "'";
            cQry += " AND AD_REASON LIKE 'CT%'";
            double totaltaken = Helpers.GetDouble(dBUtility.ExecuteScalar(cQry));
            if (totaltaken != 0) { outs -= totaltaken; }
            return outs;
        }

        //Compute outstanding vacation, Medical,Comp Time, others
        public static string getHrsOutstanding(string xEmpnbr, string xKey, string d1 = "", string d2 = "",bool flexEnabled=true)
        {
            //set language information
            try
            {
                var _req = System.Web.HttpContext.Current;
                System.Threading.Thread.CurrentThread.CurrentCulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
                System.Threading.Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)(_req.Session["MyCulture"]);
            }
            catch (Exception)
            {
                var ci = new System.Globalization.CultureInfo("en-US");
                System.Threading.Thread.CurrentThread.CurrentCulture = ci;
                System.Threading.Thread.CurrentThread.CurrentUICulture = ci;
            }

            string vacd = null;
            string sQry = null;
            double xbal = 0;
            DBUtility dBUtility= new DBUtility();
            string xGroup = "";
            try
            {
                sQry = "";
                xbal = 0;
                vacd = "||";
                sQry = "Select * from HRENTHRS ";
                sQry = sQry + " WHERE HE_EMPNBR = '" + SqlText(xEmpnbr) + "'";
                // The date filter applies only when both d1 and d2 are non-empty, and it requires
                // the row's HE_FDATE to HE_TDATE span to contain both dates; the strings are
                // parsed with the culture set above.
                if (!string.IsNullOrEmpty(d1) & !string.IsNullOrEmpty(d2))
                {
                    sQry = sQry + " AND ('" + Convert.ToDateTime(d1).ToString(VC.UnivarsalDateFormat) +
                           "' between HE_FDATE and  HE_TDATE and  '" + Convert.ToDateTime(d2).ToString(VC.UnivarsalDateFormat) +
                           "' between HE_FDATE and  HE_TDATE ) ";
                }
                    
                if(flexEnabled)
                {
                    // The key's suffix is folded into a group type: '-', '_Minus' and '_Plus'
                    // become '+', the text is cut at the first '+' and '+' is added back, so
                    // FLEX_Minus and FLEX-2 both query 'FLEX+'.
                    xGroup = Convert.ToString(xKey).Replace("-", "+");
                    xGroup = Convert.ToString(xGroup).Replace("_Minus", "+");
                    xGroup = Convert.ToString(xGroup).Replace("_Plus", "+");
                    if (xGroup.IndexOf("+") > -1) 
                    {
                        xGroup = Helpers.Left(xGroup, xGroup.IndexOf("+"));
                        xGroup += "+";
                    }
                    sQry = sQry + " AND HE_TYPE ='" + SqlText(xGroup) + "'";
                }
                else
                {
                    // Without flexEnabled, the key must match HE_TYPE exactly.
                    sQry = sQry + " AND HE_TYPE ='" + SqlText(xKey) + "'";
                }
                    
                // Rows are sorted with the newest HE_FDATE first before GetDataRow reads a single
                // row.
                sQry = sQry + " ORDER BY HE_FDATE DESC";
                DataRow dr = dBUtility.GetDataRow(sQry);
                if (dr == null) { return vacd; }
                xbal = 0;
                // For example, HE_PREV 4 plus HE_ENTITLE 40 minus HE_TAKEN 12 gives 32; unlike
                // getVacOutstanding, no attendance hours are subtracted here.
                xbal = Helpers.GetDouble(dr["HE_PREV"]) + Helpers.GetDouble(dr["HE_ENTITLE"]) - Helpers.GetDouble(dr["HE_TAKEN"]);
                vacd = xbal + "|";
                
                if (Helpers.IsDateObject(dr["HE_FDATE"]) && (Helpers.IsDateObject(dr["HE_TDATE"])))
                    {
                        vacd = vacd + Helpers.UniversalDate(dr["HE_FDATE"]) + "|" + Helpers.UniversalDate(dr["HE_TDATE"]);
                    }
                    else
                    {
                        vacd = vacd + "|";
                    }
                
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return vacd;
        }

    }
}
