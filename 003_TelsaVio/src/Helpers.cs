using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Linq.Mapping;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Web;
using System.Web.Caching;
using BRADEZADataAccess;

namespace TelsaVio
{
    /// <summary>
    /// Conversions, date arithmetic, caching and logging shared by the repositories. The Get
    /// conversions never throw: null, DBNull and bad text give "", 0 or false.
    /// </summary>
    public static class Helpers
    {
        #region Conversions

        public static string GetString(this object o)
        {
            return BRADEZADataAccess.Util.GetString(o);
        }

        public static int GetInt(object o)
        {
            return BRADEZADataAccess.Util.GetInt(o);
        }

        public static int GetInt32(object o)
        {
            return GetInt(o);
        }

        public static double GetDouble(object o)
        {
            return BRADEZADataAccess.Util.GetDouble(o);
        }

        public static bool GetBool(object o)
        {
            try
            {
                return Convert.ToBoolean(o);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Date part of the text, read in the thread's culture; DateTime.MinValue when it is not a date.
        /// </summary>
        public static DateTime GetDate(string s)
        {
            DateTime d;
            DateTime.TryParse(s, out d);
            return d.Date;
        }

        /// <summary>
        /// A time text such as "08:30 AM" gives that time today; DateTime.MinValue when it is not a date or time.
        /// </summary>
        public static DateTime GetDateTime(string s)
        {
            DateTime d;
            DateTime.TryParse(s, out d);
            return d;
        }

        public static bool IsDate(string s)
        {
            DateTime d;
            return DateTime.TryParse(s, out d);
        }

        public static bool IsDateObject(object o)
        {
            return o is DateTime || IsDate(Convert.ToString(o));
        }

        /// <summary>
        /// Digits only, so the text can be spliced into SQL as a number.
        /// </summary>
        public static bool IsNumeric(this string s)
        {
            return !string.IsNullOrEmpty(s) && s.All(c => c >= '0' && c <= '9');
        }

        public static string Left(string s, int length)
        {
            if (s == null)
                return "";
            return s.Length <= length ? s : s.Substring(0, length);
        }

        public static string ToTitleCase(this string s)
        {
            return CultureInfo.CurrentCulture.TextInfo.ToTitleCase(GetString(s).ToLower());
        }

        #endregion

        #region UniversalDate

        /// <summary>
        /// Invariant "yyyy-MM-dd", for SQL literals, Hashtable keys and DataTable filters.
        /// </summary>
        public static string UniversalDate(this DateTime d)
        {
            return d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// The text is read in the thread's culture; text that is not a date gives "".
        /// </summary>
        public static string UniversalDate(string s)
        {
            DateTime d;
            return DateTime.TryParse(s, out d) ? UniversalDate(d) : "";
        }

        public static string UniversalDate(object o)
        {
            return o is DateTime ? UniversalDate((DateTime)o) : UniversalDate(Convert.ToString(o));
        }

        #endregion

        #region Dates

        public static bool IsWeekEnd(DateTime d)
        {
            return d.DayOfWeek == DayOfWeek.Saturday || d.DayOfWeek == DayOfWeek.Sunday;
        }

        public static bool HasWeekend(DateTime d1, DateTime d2)
        {
            return CountWeekends(d1, d2) > 0;
        }

        /// <summary>
        /// Both ends are counted.
        /// </summary>
        public static int CountWeekends(DateTime d1, DateTime d2)
        {
            return GetDates(d1, d2).Count(IsWeekEnd);
        }

        public static int CountHolidays(int empnbr, DateTime d1, DateTime d2)
        {
            return GetHolidays(empnbr, d1, d2).Length;
        }

        /// <summary>
        /// The employee's holidays (those of the employee's province plus the general ones) from d1 to d2.
        /// </summary>
        public static DateTime[] GetHolidays(int empnbr, DateTime d1, DateTime d2)
        {
            return HolidayRepository.GetEmpHolidays(empnbr)
                .Where(h => h.HL_DATE.HasValue && h.HL_DATE.Value.Date >= d1.Date && h.HL_DATE.Value.Date <= d2.Date)
                .Select(h => h.HL_DATE.Value.Date).Distinct().OrderBy(d => d).ToArray();
        }

        /// <summary>
        /// Every day from d1 to d2, both included.
        /// </summary>
        public static DateTime[] GetDates(DateTime d1, DateTime d2)
        {
            List<DateTime> dates = new List<DateTime>();
            for (DateTime d = d1.Date; d <= d2.Date; d = d.AddDays(1))
                dates.Add(d);
            return dates.ToArray();
        }

        /// <summary>
        /// The dates left after removing the cancelled range cd1 to cd2.
        /// </summary>
        public static DateTime[] GetNewDates(DateTime[] dates, DateTime cd1, DateTime cd2)
        {
            return dates.Where(d => d.Date < cd1.Date || d.Date > cd2.Date).ToArray();
        }

        public static DataTable ConvertDateArrayToTable(DateTime[] dates)
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("date", typeof(DateTime));
            foreach (DateTime d in dates)
                dt.Rows.Add(d);
            return dt;
        }

        public static DateTime? MinDate(DataTable dt)
        {
            return dt.Rows.Cast<DataRow>().Select(r => (DateTime?)r["date"]).Min();
        }

        public static DateTime? MaxDate(DataTable dt)
        {
            return dt.Rows.Cast<DataRow>().Select(r => (DateTime?)r["date"]).Max();
        }

        public static bool FindADateWithinRange(DateTime d1, DateTime d2, DateTime d)
        {
            return d.Date >= d1.Date && d.Date <= d2.Date;
        }

        /// <summary>
        /// Turns the "yyyy-MM-dd" keys and hours of a schedule into rows of "key" (DateTime) and
        /// "value" (double), sorted by date. Returns null when there is no day.
        /// </summary>
        public static DataView SortHashtableByDate(int empnbr, Hashtable ht)
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("key", typeof(DateTime));
            dt.Columns.Add("value", typeof(double));
            if (ht != null)
            {
                foreach (DictionaryEntry de in ht)
                    dt.Rows.Add(DateTime.Parse(de.Key.ToString()), Convert.ToDouble(de.Value));
            }
            if (dt.Rows.Count == 0)
                return null;
            DataView dv = new DataView(dt);
            dv.Sort = "key ASC";
            return dv;
        }

        #endregion

        #region Tables

        public static string DataTableToString(DataTable dt)
        {
            StringWriter sw = new StringWriter();
            dt.WriteXml(sw);
            return sw.ToString();
        }

        /// <summary>
        /// Only the properties mapped with a Column attribute become columns; the entities' other
        /// properties may query the database or throw.
        /// </summary>
        public static DataTable ToDataTable<T>(this List<T> list)
        {
            PropertyInfo[] props = typeof(T).GetProperties()
                .Where(p => p.IsDefined(typeof(ColumnAttribute), true)).ToArray();
            DataTable dt = new DataTable(typeof(T).Name);
            foreach (PropertyInfo p in props)
                dt.Columns.Add(p.Name, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType);
            foreach (T item in list)
                dt.Rows.Add(props.Select(p => p.GetValue(item, null) ?? DBNull.Value).ToArray());
            return dt;
        }

        #endregion

        #region Logging and cache

        /// <summary>
        /// Appends a timestamped line to logs\name.log, under ~/logs when a request exists, else
        /// under the application's folder. Never throws.
        /// </summary>
        public static void AppendToFile(string text, string name)
        {
            try
            {
                string folder = HttpContext.Current != null
                    ? HttpContext.Current.Server.MapPath("~/logs")
                    : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs");
                Directory.CreateDirectory(folder);
                File.AppendAllText(Path.Combine(folder, name + ".log"),
                    DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + text + Environment.NewLine);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Zero minutes keeps the entry with no expiry.
        /// </summary>
        public static void AddToCache(string key, object value, int minutes)
        {
            if (minutes == 0)
                HttpRuntime.Cache.Insert(key, value);
            else
                HttpRuntime.Cache.Insert(key, value, null, DateTime.Now.AddMinutes(minutes), Cache.NoSlidingExpiration);
        }

        public static object GetFromCache(string key)
        {
            return HttpRuntime.Cache[key];
        }

        /// <summary>
        /// The entry is kept per user (the session's UserID) for the given minutes.
        /// </summary>
        public static void AddTOUserCacheFor20Min(string key, object value, int minutes)
        {
            AddToCache(key + "|" + HttpContext.Current.Session["UserID"], value, minutes);
        }

        public static object GetFromUserCache(string key)
        {
            return GetFromCache(key + "|" + HttpContext.Current.Session["UserID"]);
        }

        #endregion
    }
}
