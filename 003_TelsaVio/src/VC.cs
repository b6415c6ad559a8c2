/*
 * Looks up an employee's hourly entitlement balances and exposes SMTP mail settings. GetHrsOuts
 * first sets the thread culture from the session, because that culture governs how the date
 * arguments are parsed. It then queries the employee's entitlement rows and packs them into one
 * delimited string, with each row written as "type~from~to~balance|". The SMTP properties read
 * application settings unless UseGmail switches them to fixed values. UseGmail's choice is cached
 * in the session, so it sticks for later requests.
 */
using System;
using System.Threading;
using System.Web;
using System.Data.OleDb;

namespace TelsaVio
{
	public class VC
	{
        public static string UnivarsalDateFormat
        {
            get { return "yyyy-MM-dd"; }
        }

        #region GetHrsOuts
        /// <param name="d1">StartDate</param>
        /// <param name="d2">EndDate</param>
        public static string GetHrsOuts(string xEmpNo = "0", int reqyear = 0, string d1 = "", string d2 = "", bool flexTime = false)
        {
            HttpContext httpC = HttpContext.Current;
            try
            {
                // If the session has no culture, the cast yields null and assigning it throws, so
                // the catch falls back to en-US.
                System.Threading.Thread.CurrentThread.CurrentCulture = (System.Globalization.CultureInfo)(httpC.Session["MyCulture"]);
                System.Threading.Thread.CurrentThread.CurrentUICulture = (System.Globalization.CultureInfo)(httpC.Session["MyCulture"]);
            }
            catch (Exception er)
            {
                var xcult = new System.Globalization.CultureInfo("en-US");
                System.Threading.Thread.CurrentThread.CurrentCulture = xcult;
                System.Threading.Thread.CurrentThread.CurrentUICulture = xcult;
            }

            // The connection is closed in the finally block on every exit path, including the
            // throws inside the read loop.
            OleDbConnection con = new OleDbConnection(HttpContext.Current.Application["BRADEZA_ConnectionString"].ToString());

            OleDbDataReader dr = null;
            string xResult = "";
            string strsqlC = "";

            strsqlC = "SELECT * FROM HRENTHRS ";

            strsqlC += " WHERE HE_EMPNBR = ?";

            // Both bounds must be non-empty for the filter to apply; with only one date given,
            // every row for the employee is returned. When it applies, only periods that contain
            // both dates match.
            if (!string.IsNullOrEmpty(d1) & !string.IsNullOrEmpty(d2))
            {
                // Convert.ToDateTime parses with the culture set above, so "03/04" can mean
                // different days depending on the session culture.
                strsqlC += " AND ('" + Convert.ToDateTime(d1).ToString(UnivarsalDateFormat) + "' between HE_FDATE and  HE_TDATE and  '" + Convert.ToDateTime(d2).ToString(UnivarsalDateFormat) + "' between HE_FDATE and  HE_TDATE ) ";
            }

            double vDiff = 0;
            System.Data.OleDb.OleDbCommand myC = new System.Data.OleDb.OleDbCommand();

            string xResultDates = "";

            try
            {
                myC = new System.Data.OleDb.OleDbCommand(strsqlC, con);
                // OleDb binds parameters by position to the "?" placeholders. The default "0"
                // means the current session's employee id is used.
                myC.Parameters.AddWithValue("@HE_EMPNBR", (xEmpNo == "0") ? HttpContext.Current.Session["glbLEE_ID"] : xEmpNo);

                con.Open();

                dr = myC.ExecuteReader();

                while (dr.Read())
                {
                    // A single row with a missing date aborts the whole call, even if other rows
                    // are complete. The reader and connection are closed before the throw.
                    if (dr["HE_FDATE"] == System.DBNull.Value)
                    {
                        try
                        {
                            dr.Close();
                            con.Close();
                        }
                        catch (Exception ert)
                        { }
                        throw new Exception(" HE_FDATE/From date in one of the hourly entitlments is missing. HRENTHRS table. To Correct this error please goto hourly entitlment screen and fill in the missing field.");
                    }

                    if (dr["HE_TDATE"] == System.DBNull.Value)
                    {
                        try
                        {
                            dr.Close();
                            con.Close();
                        }
                        catch (Exception ert)
                        { }
                        throw new Exception(" HE_TDATE/To Date in one of the hourly entitlments is missing HRENTHRS table.  To Correct this error please goto hourly entitlment screen and fill in the missing field.");
                    }

                    if (flexTime == true)
                    {
                        // In flex-time mode, "+" signs in the type code are turned into "-" before
                        // output.
                        xResultDates += dr["HE_TYPE"].ToString().Replace("+", "-") + "~";
                    }
                    else
                    {
                        xResultDates += dr["HE_TYPE"].ToString() + "~";
                    }

                    // The null checks can no longer fail here, because the checks above already
                    // threw for null dates. The empty-string branches only keep the field count
                    // fixed.
                    xResultDates += ((dr["HE_FDATE"] != System.DBNull.Value) ? Convert.ToDateTime(dr["HE_FDATE"]).ToString(UnivarsalDateFormat) : "") + "~";
                    xResultDates += ((dr["HE_TDATE"] != System.DBNull.Value) ? Convert.ToDateTime(dr["HE_TDATE"]).ToString(UnivarsalDateFormat) : "") + "~";

                    vDiff = 0;
                    // The balance is carried-over plus entitled minus taken. For example, 2.5 + 10
                    // - 4 gives 8.5.
                    vDiff = Helpers.GetDouble(dr["HE_PREV"]) + Helpers.GetDouble(dr["HE_ENTITLE"]) - Helpers.GetDouble(dr["HE_TAKEN"]);

                    if (Convert.ToString(httpC.Session["Language"]) == "fr-FR")
                    {
                        // For French users the decimal point becomes a comma whatever the thread
                        // culture is, so 8.5 is written as "8,5".
                        xResultDates += vDiff.ToString().Replace(".", ",") + "|";
                    }
                    else
                    {
                        // Concatenation formats the value with the current thread culture.
                        xResultDates += vDiff + "|";
                    }
                }


                xResult = xResultDates;

                return xResult;

            }
            catch (Exception ery)
            {
                throw ery;
            }
            finally
            {
                if (dr != null)
                {
                    dr.Close();
                }

                if (con != null)
                {
                    con.Close();
                }
            }

        }
        #endregion


        #region Settings
        /// <summary>
        /// Read once when the class is first used, unlike the properties below, which read the
        /// configuration on every access.
        /// </summary>
        public static readonly string OVER_RIDE_INFOHR_SMTP = System.Configuration.ConfigurationManager.AppSettings["OverRideInfoHRSmtp"];
        public static string SMTP_SERVER { get { return (UseGmail) ? "smtp.gmail.com" : System.Configuration.ConfigurationManager.AppSettings["SmtpServerIPorName"]; } }
        public static string SMTP_SERVER_PORT { get { return (UseGmail) ? "587" : System.Configuration.ConfigurationManager.AppSettings["SmtpPort"]; } }
        /// <summary>
        /// Only the exact, case-sensitive setting "true" enables SSL.
        /// </summary>
        public static bool SMTP_SSL { get { return (UseGmail) ? true : (System.Configuration.ConfigurationManager.AppSettings["SmtpSSL"] == "true") ? true : false; } }
        public static string SMTP_USERID { get { return (UseGmail) ? "YOUR_SMTP_USER" : System.Configuration.ConfigurationManager.AppSettings["SmtpServerUser"]; } }
        public static string SMTP_USERPASS { get { return (UseGmail) ? "YOUR_SMTP_PASSWORD" : System.Configuration.ConfigurationManager.AppSettings["SmtpServerPass"]; } }
        /// <summary>
        /// A stored session value takes priority. Otherwise any non-empty "g" query value turns the
        /// mode on. When neither is present, false is stored, so a later "g" in the same session is
        /// ignored. If there is no usable context or session, the getter returns false without
        /// caching.
        /// </summary>
        public static bool UseGmail
        {
            get
            {
                try
                {
                    if (HttpContext.Current.Session["UseGmail"] != null)
                    {
                        return (bool)HttpContext.Current.Session["UseGmail"];
                    }
                    else if (!string.IsNullOrEmpty(HttpContext.Current.Request.QueryString["g"]))
                    {
                        HttpContext.Current.Session["UseGmail"] = true;
                        return true;
                    }
                    HttpContext.Current.Session["UseGmail"] = false;
                    return false;
                }
                catch (System.Exception)
                {
                    return false;
                }
            }
        }
        #endregion

    }
}
