/*
 * Keeps flex-time attendance balances in step. FX+ rows add hours and FX- rows owe them, and each
 * row carries an expiry date in AD_BANKHRS_EXP and a running total in AD_CONSUMED.
 * AdjustConsumedHours offsets unexpired FX- balances against unexpired FX+ balances, oldest first.
 * UpdateExpiredNonConsumedAttendance closes expired rows that are not fully consumed. For expired
 * FX+ rows it writes an FX-E entry. For expired FX- rows it calls TakeOwedTimeFromOtherBanks,
 * which charges comptime and then vacation through AddFlexAttendanceRecord, and it writes an FX-X
 * entry for any hours that remain. GetOwedTimeTotal reports the total of the FX-X rows.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using BRADEZADataAccess;
using TelsaVio;
using System.Web;

namespace TelsaVio
{
    /// <summary>
    /// Holds only static methods. Each method opens its own repository or data context, so work
    /// done by one method is saved separately from work done by another.
    /// </summary>
    public class WDFlexPlusMinus
    {
        /// <summary>
        /// One shared log4net logger for the class. The update methods also send their failure
        /// details to the "FlexExceptions" file through Helpers.AppendToFile.
        /// </summary>
        private static log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        /// <summary>
        /// Adds one attendance row for an employee on date d. Most descriptive columns are copied
        /// from att, and balance is used only in the comment text. Returns false without writing
        /// when a matching row already exists, and true after the new row is submitted.
        /// </summary>
        public static bool AddFlexAttendanceRecord(int empnbr, string reason, decimal? hrs, DateTime d, string userid, HR_ATTENDANCE att, double balance)
        {
            using (AttendanceRepository ar = new AttendanceRepository())
            {
                bool newrec = false;
                HR_ATTENDANCE TA = null;
                try
                {
                    // Any reason that starts with "FX" is stored as a negative number of hours.
                    // For example, a call with FX-C and 2.5 hours stores -2.5, while a value that
                    // is already negative is left unchanged.
                    if (Helpers.Left(reason, 2) == "FX")
                    {
                        if (hrs.Value > 0)
                        {
                            hrs = hrs * -1;
                        }
                    }
                    // Looks for an existing row with the same employee, date d (passed twice),
                    // reason and hours string. Finding one is the duplicate guard that makes the
                    // method return false.
                    TA = ar.GetAttendance(empnbr, d, d, reason, hrs.ToString()).FirstOrDefault();
                    if (TA == null)
                    {
                        newrec = true;
                        TA = new HR_ATTENDANCE();
                    }
                    else
                    {
                        return false;
                    }
                }
                catch (Exception)
                {
                    // Any exception raised during the sign flip or the lookup is treated as "no
                    // existing row", so a new row is still built and saved.
                    TA = new HR_ATTENDANCE();
                    newrec = true;
                }
                if (newrec)
                {
                    TA.AD_COMPNO = "001";
                    TA.AD_EMPNBR = att.AD_EMPNBR;
                    TA.AD_SALARY = att.AD_SALARY;
                    TA.AD_SALCD = att.AD_SALCD;
                    TA.AD_JOB = att.AD_JOB;
                    TA.AD_DHRS = att.AD_DHRS;
                    TA.AD_WHRS = att.AD_WHRS;
                    TA.AD_SUPER = att.AD_SUPER;
                    TA.AD_PAYROLL_ID = att.AD_PAYROLL_ID;
                    TA.AD_SHIFT = att.AD_SHIFT;
                    TA.AD_GLNO = att.AD_GLNO;
                    TA.AD_ORG = att.AD_ORG;

                    // An FX- row starts a fresh bank that expires 30 days from now and is dated
                    // today. Every other reason is dated on att's expiry date, which ties the
                    // entry to the expired record that caused it.
                    if (reason == "FX-")
                    {
                        TA.AD_BANKHRS_EXP = DateTime.Now.AddDays(30);
                        TA.AD_DOA = DateTime.Now;
                    }
                    else
                    {
                        TA.AD_DOA = att.AD_BANKHRS_EXP;
                    }
                    TA.AD_REASON = reason;
                    TA.AD_HRS = hrs;
                    // The new row's consumed value is its own hours minus att's consumed hours,
                    // with a null counted as 0. For example, -3 hours against att.AD_CONSUMED of 1
                    // gives -4.
                    TA.AD_CONSUMED = TA.AD_HRS.Value - (att.AD_CONSUMED.HasValue == true ? att.AD_CONSUMED.Value : 0);
                    // Only the four reasons CT, FX-C, VAC and FX-V get an explanatory comment. Any
                    // other reason leaves AD_COMM unset.
                    if (reason == "CT")
                    {
                        TA.AD_COMM = "System Flex Expiry process reduced Comptime bank by " + hrs + " hours from total balance of: " + balance + " hour(s)";
                    }
                    if (reason == "FX-C")
                    {
                        TA.AD_COMM = "System Flex Expiry used Comptime bank and making an adjustment entry of " + hrs + " hours from total balance of: " + balance + " hour(s)";
                    }
                    if (reason == "VAC")
                    {
                        TA.AD_COMM = "System Flex Expiry process reduced Vacation bank by " + hrs + " hours from total balance of: " + balance + " hour(s)";
                    }
                    if (reason == "FX-V")
                    {
                        TA.AD_COMM = "System Flex Expiry used Vacation bank and making an adjustment entry of " + hrs + " hours from total balance of: " + balance + " hour(s)";
                    }

                    // AD_INDICATOR is set only for FX-prefixed reasons. The flex queries later in
                    // this class select only rows where this flag equals 1.
                    if (Helpers.Left(reason, 2) == "FX")
                    {
                        TA.AD_INDICATOR = true;
                    }

                    TA.AD_LUSER = userid;
                    TA.AD_LDATE = DateTime.Now.Date;
                    TA.AD_LTIME = DateTime.Now.ToShortTimeString();
                    TA.AD_SOURCE = "ESSFA";

                    ar.AddAttendance(TA);
                }
                // This line is reached only after a new row was added, because the duplicate
                // branch has already returned false.
                ar.SubmitChanges();

                return true;
            }
        }
        /// <summary>
        /// Expires stale flex balances for one employee. The reason argument only acts as a gate:
        /// any value other than FX+ or FX- returns "" at once. Either accepted value processes both
        /// the FX+ and the FX- passes. On failure it logs to both sinks and rethrows.
        /// </summary>
        public static string UpdateExpiredNonConsumedAttendance(int empnbr, string reason, string userid)
        {
            if (reason != "FX+" && reason != "FX-")
            {
                return "";
            }
            try
            {

                // Registers the four derived reason codes, with their labels, before any row that
                // uses them is written.
                MasterTRepository.AddAttReason("FX-E", "Flex Wipe Out", userid, true);
                MasterTRepository.AddAttReason("FX-X", "Flex Owing", userid, true);
                MasterTRepository.AddAttReason("FX-C", "Flex Owing Taken(CT)", userid, true);
                MasterTRepository.AddAttReason("FX-V", "Flex Owing Taken(VAC)", userid, true);
                
                // The repository is built from the connection string stored in HttpRuntime.Cache
                // under "LinqToSQL".
                using (AttendanceRepository ar = new AttendanceRepository(Helpers.GetString(HttpRuntime.Cache["LinqToSQL"])))
                {
                    string q = "";
                    // Today's date in quoted UniversalDate form. It serves as a literal in the SQL
                    // text and, with the quotes removed, is parsed again for the "as of" dates in
                    // the comments.
                    string d = "'" + Helpers.UniversalDate(DateTime.Now) + "'";

                    string[] rs = new string[] { "FX+", "FX-" };

                    foreach (string reas in rs)
                    {
                        // Maps each source reason to the entry it produces: FX+ becomes FX-E and
                        // FX- becomes FX-X.
                        string reImp = "";
                        if (reas == "FX+")
                        {
                            reImp = "FX-E";
                        }
                        else if (reas == "FX-")
                        {
                            reImp = "FX-X";
                        }

                        int cnt = 0;
                        // Selects this employee's flagged rows of the current reason that are
                        // already past expiry and still have unconsumed hours. Rows are ordered by
                        // expiry date and then by date of attendance.
                        q = "SELECT * FROM HR_ATTENDANCE WHERE AD_BANKHRS_EXP IS NOT NULL ";
                        q += " AND AD_BANKHRS_EXP <" + d;
                        q += " AND AD_REASON = '" + reas + "' AND (ISNULL(AD_HRS,0) <> ISNULL(AD_CONSUMED,0))";
                        q += " AND AD_INDICATOR = 1";
                        q += " AND AD_EMPNBR = " + empnbr;
                        q += " ORDER BY  AD_BANKHRS_EXP, AD_DOA";

                        List<BRADEZADataAccess.HR_ATTENDANCE> items = ar.GetAttendanceByQuery(q);
                        foreach (HR_ATTENDANCE als in items)
                        {
                            als.AD_INDICATOR = true;
                            // A note is appended only when AD_COMM already holds text; a null
                            // comment becomes an empty string. Example: AD_HRS 8 with AD_CONSUMED
                            // 5.5 appends "2.5 Flex Hours wiped out and 5.5 Flex Hours Consumed".
                            als.AD_COMM = als.AD_COMM == null ? "" : (als.AD_COMM + "\n" + Math.Round(als.AD_HRS.Value - (!als.AD_CONSUMED.HasValue ? 0 : als.AD_CONSUMED.Value), 2) + " Flex Hours wiped out and " + (!als.AD_CONSUMED.HasValue ? 0 : Math.Round(als.AD_CONSUMED.Value, 2)) + " Flex Hours Consumed as of " + Convert.ToDateTime(d.Replace("'", "")).ToString("MMM dd, yyyy") + ".");
                            als.AD_LDATE = DateTime.Now.Date;
                            als.AD_LTIME = DateTime.Now.ToShortTimeString();
                            als.AD_LUSER = userid;

                            HR_ATTENDANCE TA = null;
                            bool ne = false;
                            try
                            {
                                if (als.AD_BANKHRS_EXP != null)
                                {
                                    // Checks for an existing FX-E or FX-X entry for this employee
                                    // on the expiry date. When one is found, ne stays false and no
                                    // new entry is made for this row.
                                    TA = ar.GetAttendanceByDate(als.AD_EMPNBR.Value, als.AD_BANKHRS_EXP.Value, reImp).FirstOrDefault();
                                }
                                if (TA == null)
                                {
                                    ne = true;
                                    TA = new HR_ATTENDANCE();
                                }

                            }
                            catch (Exception)
                            {
                                ne = true;
                                TA = new HR_ATTENDANCE();
                            }
                            if (ne)
                            {
                                // The unconsumed remainder is AD_HRS minus AD_CONSUMED, with a
                                // null consumed value treated as 0. For example, 8 - 5.5 = 2.5.
                                decimal? hrs = als.AD_HRS;
                                decimal? hrste = !als.AD_CONSUMED.HasValue ? 0 : als.AD_CONSUMED;
                                decimal? hrstd = hrs - hrste;
                                hrs = hrstd;
                                double takenFromOtherBanks = 0;
                                if (reImp == "FX-X")
                                {
                                    // For owed time, the helper's return value is the part that
                                    // comptime and vacation could not cover. It is not the amount
                                    // that was taken from them.
                                    takenFromOtherBanks = TakeOwedTimeFromOtherBanks(empnbr, hrs, userid, als);
                                    // Equality means neither bank covered any of the owed hours,
                                    // so the whole amount will go into the FX-X entry.
                                    if (Helpers.GetDouble(hrs.Value) == takenFromOtherBanks)
                                    {
                                        Helpers.AppendToFile("Function(UpdateExpiredNonConsumedAttendance):  Current Employee:  " + empnbr + " did not have any comptime or vacation at this time. System will make FX-X entry for " + takenFromOtherBanks + " hours.", "FlexExceptions");
                                    }
                                    else if (Helpers.GetDouble(hrs.Value) < takenFromOtherBanks && takenFromOtherBanks > 0)
                                    {
                                        Helpers.AppendToFile("Function(UpdateExpiredNonConsumedAttendance):  Current Employee:  " + empnbr + " other banks were used up by: " + (Helpers.GetDouble(hrs.Value) - takenFromOtherBanks) + " hours and remaining will be taken off by FX-X: " + takenFromOtherBanks + " hours.", "FlexExceptions");
                                    }
                                }

                                // FX-E entries are always written at this point. An FX-X entry is
                                // written only when the helper returned a remainder above zero. A
                                // zero return means the owed hours were covered, or were judged to
                                // be already recorded.
                                if (reImp != "FX-X" || (reImp == "FX-X" && takenFromOtherBanks > 0))
                                {
                                    TA.AD_COMPNO = "001";
                                    TA.AD_EMPNBR = als.AD_EMPNBR;
                                    TA.AD_SALARY = als.AD_SALARY;
                                    TA.AD_SALCD = als.AD_SALCD;
                                    TA.AD_JOB = als.AD_JOB;
                                    TA.AD_DHRS = als.AD_DHRS;
                                    TA.AD_WHRS = als.AD_WHRS;
                                    TA.AD_SUPER = als.AD_SUPER;
                                    TA.AD_PAYROLL_ID = als.AD_PAYROLL_ID;
                                    TA.AD_SHIFT = als.AD_SHIFT;
                                    TA.AD_GLNO = als.AD_GLNO;
                                    TA.AD_ORG = als.AD_ORG;
                                    // The derived entry is dated on the source row's expiry date.
                                    // Its own expiry is null, so the expiry and adjustment queries
                                    // here, which need AD_BANKHRS_EXP to be set, never select it
                                    // again.
                                    TA.AD_DOA = als.AD_BANKHRS_EXP;
                                    TA.AD_BANKHRS_EXP = null;
                                    TA.AD_REASON = reImp;
                                    if (reImp == "FX-X")
                                    {
                                        // An FX-X entry records the uncovered remainder as
                                        // negative hours. For example, a remainder of 1.5 is
                                        // stored as -1.5.
                                        hrs = (decimal)takenFromOtherBanks * -1;
                                    }
                                    TA.AD_HRS = hrs;
                                    // Consumed is the new entry's hours minus the source row's
                                    // consumed hours. For example, an FX-E entry of 2.5 against
                                    // 5.5 consumed gives -3.
                                    TA.AD_CONSUMED = TA.AD_HRS.Value - (als.AD_CONSUMED.HasValue == true ? als.AD_CONSUMED.Value : 0);
                                    if (reas == "FX+")
                                    {
                                        TA.AD_COMM = "Wiped Hours for the Attendance record '" + als.AD_REASON + "' dated '" + als.AD_DOA.Value.ToString("MMM dd, yyyy") + "' with Expiry Date of " + (als.AD_BANKHRS_EXP.HasValue ? als.AD_BANKHRS_EXP.Value.ToString("MMM dd, yyyy"):"") + ".\n" + Math.Round(als.AD_HRS.Value - (!als.AD_CONSUMED.HasValue ? 0 : als.AD_CONSUMED.Value), 2) + " Flex Hour(s) Expired and " + (!als.AD_CONSUMED.HasValue ? 0 : Math.Round(als.AD_CONSUMED.Value, 2)) + " Flex Hour(s) Consumed as of " + Convert.ToDateTime(d.Replace("'", "")).ToString("MMM dd, yyyy") + ".";
                                    }
                                    else
                                    {
                                        TA.AD_COMM = "Owing Hours for the Attendance record '" + als.AD_REASON + "' dated '" + als.AD_DOA.Value.ToString("MMM dd, yyyy") + "' with Expiry Date of " + (als.AD_BANKHRS_EXP.HasValue ? als.AD_BANKHRS_EXP.Value.ToString("MMM dd, yyyy") : "") + ".\n" + Math.Round(als.AD_HRS.Value - (!als.AD_CONSUMED.HasValue ? 0 : als.AD_CONSUMED.Value), 2) + " Flex Hour(s) owed and " + (!als.AD_CONSUMED.HasValue ? 0 : Math.Round(als.AD_CONSUMED.Value, 2)) + " Flex taken Hour(s) Consumed as of " + Convert.ToDateTime(d.Replace("'", "")).ToString("MMM dd, yyyy") + ".";
                                    }
                                    TA.AD_INDICATOR = true;
                                    TA.AD_LUSER = userid;
                                    TA.AD_LDATE = DateTime.Now.Date;
                                    TA.AD_LTIME = DateTime.Now.ToShortTimeString();
                                    TA.AD_SOURCE = "ESSFA";

                                    ar.AddAttendance(TA);
                                    cnt++;
                                }
                            }

                        }
                        // SubmitChanges runs only when this reason pass added at least one entry.
                        if (cnt > 0)
                        {
                            ar.SubmitChanges();
                        }
                    }
                }
            }
            catch (Exception fex)
            {
                log.Error("Failed to Expire Flex Records for " + empnbr + " process running by: " + userid + "  due to " + fex.Message + " - " + fex.Source + " - " + fex.StackTrace);
                Helpers.AppendToFile("Function(UpdateExpiredNonConsumedAttendance): : Failed to Expire Flex Records for current employee: " + empnbr + " process running by: " + userid + "  due to " + fex.Message + " - " + fex.Source + " - " + fex.StackTrace, "FlexExceptions");
                // Rethrows after logging to both sinks, so callers still see the failure.
                throw fex;
            }
            return "";
        }
        /// <summary>
        /// Takes owing time(FX-X) from otherbanks(comptime or vacation) returns number of hours it took from banks
        /// </summary>
        public static double TakeOwedTimeFromOtherBanks(int empnbr, decimal? hours, string userid, HR_ATTENDANCE att)
        {
            //check and return if sum is equal to hours
            double sumOwingHrs = Math.Abs(AttendanceRepository.GetSumOfHrs(empnbr, "'FX-V','FX-C','FX-X'", (DateTime)att.AD_BANKHRS_EXP));
            // The absolute total of this employee's FX-V, FX-C and FX-X hours is looked up for the
            // record's expiry date. When it equals the owed hours, nothing is charged and 0 is
            // returned, so the caller writes no FX-X entry.
            if (sumOwingHrs == (double)hours.Value)
            {
                Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks)  Current Employee: " + empnbr + " - System found sum for FX-X, FX-V, or FX-C that is equal to owed time." + sumOwingHrs, "FlexExceptions");
                return 0;
            }

            double compAvail = 0;
            double vacAvail = 0;

            // GetCTOuts supplies the comptime hours currently available.
            compAvail = EntitlementBalance.GetCTOuts(empnbr.ToString()); // comptime available
            double balance = Helpers.GetDouble(hours.Value); //hours owed

            decimal takenFromOtherBanks = 0;
            if (compAvail > 0)
            {
                //if comptime available is < hours owed, then take whole amount of comptime fully
                //else take only the number of hours out of comptime
                if (compAvail < Math.Abs(balance))
                {
                    takenFromOtherBanks = (decimal)compAvail;
                    balance = Helpers.GetDouble(hours.Value) - compAvail;
                }
                else
                {
                    takenFromOtherBanks = (decimal)Helpers.GetDouble(balance);
                    balance = 0;

                }
                Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " - System may take " + takenFromOtherBanks + " hours from comptime on " + att.AD_BANKHRS_EXP.Value.ToString("d"), "FlexExceptions");
                //add comment to attendance for comptime being taken
                AddFlexAttendanceRecord(empnbr, "FX-C", takenFromOtherBanks * -1, (DateTime)att.AD_BANKHRS_EXP, userid, att, compAvail);
                if (!AddFlexAttendanceRecord(empnbr, "CT", takenFromOtherBanks, (DateTime)att.AD_BANKHRS_EXP, userid, att, compAvail))
                {
                    Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " did not take " + takenFromOtherBanks + " hours from comptime on " + att.AD_BANKHRS_EXP.Value.ToString("d") + " because record already exists", "FlexExceptions");
                }
                else
                {
                    Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " - System took " + takenFromOtherBanks + " hours from comptime on " + att.AD_BANKHRS_EXP.Value.ToString("d") + ".", "FlexExceptions");
                }
            }
            // A zero balance after comptime returns 0, so vacation is not touched and no FX-X
            // remainder is reported.
            if (balance == 0)
            {
                return 0;
            }
            #region Vacation Bank
            else
            {
                Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Employee Number: " + empnbr + " did not have enough Comptime now trying vacation bank.", "FlexExceptions");
                using (EmployeeRepository emr = new EmployeeRepository(true))
                {
                    // The vacation year must have at least two entries that both parse as dates,
                    // and its end date must fall in the current calendar year. Otherwise the
                    // balance left after comptime is returned unchanged.
                    string[] vacationEntitlement = emr.GetEmployeeVacationYear(empnbr);
                    if (vacationEntitlement == null)
                    {
                        Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " does not have a vacation year.", "FlexExceptions");
                        return balance;
                    }
                    if (vacationEntitlement.Length < 2)
                    {
                        Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " does not have a vacation year.", "FlexExceptions");
                        return balance;
                    }
                    if (!Helpers.IsDate(vacationEntitlement[0]))
                    {
                        Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " does not have a current vacation year.", "FlexExceptions");
                        return balance;
                    }
                    if (!Helpers.IsDate(vacationEntitlement[1]))
                    {
                        Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " does not have a currenT vacation year.", "FlexExceptions");
                        return balance;
                    }
                    DateTime vacationEndDate = Helpers.GetDate(vacationEntitlement[1]);
                    if (vacationEndDate.Year != DateTime.Now.Year)
                    {
                        Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " does not have a current vacationt year: " + vacationEntitlement[1], "FlexExceptions");
                        return balance;
                    }
                }
                // getVacOutstanding returns a pipe-delimited string, and its first field is read
                // as the available vacation hours.
                string result = EntitlementBalance.getVacOutstanding(empnbr.ToString());
                string[] results = result.Split('|');
                vacAvail = Helpers.GetDouble(results[0]);
                if (vacAvail > 0)
                {
                    // The split works as it does for comptime. For example, a balance of 2 with
                    // 1.5 vacation hours available takes 1.5 and leaves 0.5, which becomes the
                    // FX-X remainder.
                    if (vacAvail < Math.Abs(balance))
                    {
                        takenFromOtherBanks = (decimal)vacAvail;
                        balance = balance - vacAvail;
                    }
                    else
                    {
                        takenFromOtherBanks = (decimal)Helpers.GetDouble(balance);
                        balance = 0;
                    }

                    Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " - System may take " + takenFromOtherBanks + " hours from vacation bank.", "FlexExceptions");
                    //add comment to attendance for vacationt being taken
                    AddFlexAttendanceRecord(empnbr, "FX-V", takenFromOtherBanks * -1, (DateTime)att.AD_BANKHRS_EXP, userid, att, vacAvail);
                    if (!AddFlexAttendanceRecord(empnbr, "VAC", takenFromOtherBanks, (DateTime)att.AD_BANKHRS_EXP, userid, att, vacAvail))
                    {
                        Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " - System did not take " + takenFromOtherBanks + " hours from vacation bank. on " + att.AD_BANKHRS_EXP.Value.ToString("d") + " because record already exits", "FlexExceptions");
                    }
                    else
                    {
                        Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + "- System took " + takenFromOtherBanks + " hours from vacation bank. on " + att.AD_BANKHRS_EXP.Value.ToString("d") + ".", "FlexExceptions");
                    }
                }
                if (balance > 0)
                {
                    Helpers.AppendToFile("Function(TakeOwedTimeFromOtherBanks) Current Employee:  " + empnbr + " did not have enough vacation bank. System will insert FX-X owing record.", "FlexExceptions");
                }
            }
            #endregion
            // Returns the hours still owed after both banks were tried, and 0 when they were fully
            // covered.
            return balance;
        }
        /// <summary>
        /// Gets only owed time employee has
        /// </summary>
        public static double GetOwedTimeTotal(int empnbr)
        {
            // Adds up AD_HRS, with nulls counted as 0, across every FX-X row for the employee with
            // no date filter, and returns the absolute value as a double.
            DBUtility db = new DBUtility();
            string q = "SELECT  ABS(SUM(isnull(AD_HRS,0))) FROM HR_ATTENDANCE WHERE AD_EMPNBR = " + empnbr + " AND AD_REASON = 'FX-X'";
            object qv = db.ExecuteScalar(q);

            return Helpers.GetDouble(qv);
        }
        /// <summary>
        /// Loop for each FX- and FX+ not expired adjust hours consumed
        /// </summary>
        public static string AdjustConsumedHours(int empnbr, string reason, DateTime d1, DateTime d2, string userid)
        {
            // Pairs each unexpired, flagged, not fully consumed FX- row with unexpired FX+ rows,
            // oldest first, and raises AD_CONSUMED on both sides of each pair. d1 and d2 are not
            // read. Returns "ok" when done and "" for any reason other than FX+ or FX-.
            try
            {
                string d = "'" + Helpers.UniversalDate(DateTime.Now) + "'";
                DateTime tdt = DateTime.Now;
                if (reason != "FX+" && reason != "FX-")
                {
                    return "";
                }

                // The repository is built on this data context, so conx.SubmitChanges saves the
                // changes made to the rows that ar returned.
                using (INFOHRDBDataContext conx = new INFOHRDBDataContext())
                {
                    using (AttendanceRepository ar = new AttendanceRepository(conx))
                    {
                        string q = "";
                        //select all FX- records for the given empnbr
                        q = "SELECT * FROM HR_ATTENDANCE WHERE ";
                        q += " AD_BANKHRS_EXP > " + d;
                        q += " AND AD_INDICATOR = 1";
                        q += " AND AD_REASON = 'FX-'";
                        q += " AND AD_EMPNBR = " + empnbr;
                        q += " AND (ISNULL(AD_HRS,0) <> ISNULL(AD_CONSUMED,0))";
                        q += " ORDER BY AD_DOA ASC";
                        log.Info("Retrieve FX- Attendance records, not fully adjusted: " + q);
                        List<BRADEZADataAccess.HR_ATTENDANCE> items = ar.GetAttendanceByQuery(q);
                        foreach (HR_ATTENDANCE fxm in items)
                        //for each FX- record found loop to FX+ records
                        {
                            // FX+ rows are fetched again for each FX- row. Because every
                            // adjustment has already been submitted, FX+ rows that were used up
                            // earlier no longer match the consumed filter.
                            q = "SELECT * FROM HR_ATTENDANCE WHERE (ISNULL(AD_HRS,0) <> ISNULL(AD_CONSUMED,0) )";
                            q += " AND AD_EMPNBR = " + fxm.AD_EMPNBR.Value;
                            q += " AND AD_BANKHRS_EXP > " + d;
                            q += " AND AD_INDICATOR = 1";
                            q += " AND AD_REASON = 'FX+'";
                            q += " ORDER BY AD_DOA ASC";

                            log.Info("Retrieve FX+ Attendance not Consumed fully, not expired and Frozen " + q);
                            List<BRADEZADataAccess.HR_ATTENDANCE> items2 = ar.GetAttendanceByQuery(q);
                            foreach (HR_ATTENDANCE fxp in items2)
                            //for each FX+ record present (not expired or fully consumed) adjust FX- hours, if FX+ is greater than or equal to FX- adusts consumed of FX+ and FX- exits out and move to next FX- record
                            //if FX+ is less than FX- move to next FX+ and make adjustment for the next until FX- hours are all consumed
                            {
                                double fxpBal = 0;
                                double fxmBal = 0;
                                // Both balances are recomputed on every inner step, so fxmBal
                                // shrinks as earlier FX+ rows are applied to the same FX- row.
                                fxpBal = Convert.ToDouble((fxp.AD_HRS.Value - (!fxp.AD_CONSUMED.HasValue ? 0 : fxp.AD_CONSUMED.Value)));
                                fxmBal = Convert.ToDouble((fxm.AD_HRS.Value - (!fxm.AD_CONSUMED.HasValue ? 0 : fxm.AD_CONSUMED.Value)));
                                // When the FX+ balance covers the rest of the FX- balance, both
                                // rows absorb fxmBal and the loop moves to the next FX- row.
                                // Example: FX+ 8 with 2 consumed gives 6, and FX- 4 with 0
                                // consumed gives 4. Both gain 4 consumed, leaving the FX+ row with
                                // 2 free hours.
                                if (fxpBal >= fxmBal)
                                {
                                    log.Info("Enough FX+ Hours left to consume FX- Bal: FXpBal=" + fxpBal + " FXmBal=" + fxmBal);
                                    fxp.AD_CONSUMED = Convert.ToDecimal((double)(!fxp.AD_CONSUMED.HasValue ? 0 : fxp.AD_CONSUMED.Value) + fxmBal);
                                    fxm.AD_CONSUMED = Convert.ToDecimal((double)(!fxm.AD_CONSUMED.HasValue ? 0 : fxm.AD_CONSUMED.Value) + fxmBal);
                                    // The "all consumed" note is added only when the two balances
                                    // were exactly equal. This branch always puts a newline before
                                    // the note, even when there was no earlier comment.
                                    if (fxpBal == fxmBal)
                                    {
                                        fxp.AD_COMM = (fxp.AD_COMM == null ? "" : fxp.AD_COMM) + "\nAll FX+ hours consumed as of " + tdt.ToString("MMM dd, yyyy") + ".";
                                    }
                                    fxp.AD_LDATE = DateTime.Now.Date;
                                    fxp.AD_LTIME = DateTime.Now.ToShortTimeString();
                                    fxp.AD_LUSER = userid;

                                    fxm.AD_INDICATOR = true;
                                    fxm.AD_LDATE = DateTime.Now.Date;
                                    fxm.AD_LTIME = DateTime.Now.ToShortTimeString();
                                    fxm.AD_LUSER = userid;
                                    // Each pairing is saved straight away, before the break and
                                    // before the next FX- row's FX+ query runs.
                                    conx.SubmitChanges();
                                    break;
                                }
                                else
                                {
                                    // When the FX+ balance is smaller, both rows absorb the whole
                                    // FX+ balance and the next FX+ row takes what is left.
                                    // Example: an FX+ balance of 3 against an FX- balance of 5
                                    // leaves 2 for the next FX+ row.
                                    log.Info("FX+ Hours left to consume is less that FX- Bal to consume: FXpBal=" + fxpBal + " FXmBal=" + fxmBal);
                                    fxm.AD_CONSUMED = Convert.ToDecimal((double)(!fxm.AD_CONSUMED.HasValue ? 0 : fxm.AD_CONSUMED.Value) + fxpBal);
                                    fxp.AD_CONSUMED = Convert.ToDecimal((double)(!fxp.AD_CONSUMED.HasValue ? 0 : fxp.AD_CONSUMED.Value) + fxpBal);
                                    // Here the newline is added only when a comment already
                                    // exists, so a null comment becomes just the note.
                                    fxp.AD_COMM = (fxp.AD_COMM == null ? "" : fxp.AD_COMM + "\n") + "All FX+ hours consumed as of " + tdt.ToString("MMM dd, yyyy") + ".";
                                    fxp.AD_LDATE = DateTime.Now.Date;
                                    fxp.AD_LTIME = DateTime.Now.ToShortTimeString();
                                    fxp.AD_LUSER = userid;
                                    fxm.AD_INDICATOR = true;
                                    fxm.AD_LDATE = DateTime.Now.Date;
                                    fxm.AD_LTIME = DateTime.Now.ToShortTimeString();
                                    fxm.AD_LUSER = userid;
                                    conx.SubmitChanges();
                                }
                            }
                        }
                    }
                    return "ok";
                }
            }
            catch (Exception fex)
            {
                log.Error("AdjustConsumedHours function failed to run for empnbr: " + empnbr + " userid: " + userid + " - " + fex.Message + " - " + fex.Source + " - " + fex.StackTrace);
                Helpers.AppendToFile("AdjustConsumedHours function failed to run for empnbr: " + empnbr + " userid: " + userid + " - " + fex.Message + " - " + fex.Source + " - " + fex.StackTrace, "FlexExceptions");
                // Rethrows after logging to both sinks. Adjustments that were submitted before the
                // failure stay saved.
                throw fex;
            }


        }
    }
}
