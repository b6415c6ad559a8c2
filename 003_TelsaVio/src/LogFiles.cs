/*
 * Loads pipe-delimited audit and exception log files from the web application's logs folders into
 * two DataTables and stores them in the HTTP cache under "Audit" and "Exceptions". Every
 * constructor runs SetUserLogs, so creating an instance reads every file in both folders and needs
 * a live HttpContext. SetUserLogs reads each file through ReadFile, splits it into lines and
 * passes each line to AddRow or AddExeRow. Those methods fill the lazily built tables through
 * AuditTable and ExceptionTable. GetUserData and GetUserExceptions serve the cached table when one
 * exists and otherwise build a fresh instance.
 */
using System;
using System.IO;
using System.Text;
using System.Web;
using System.Data;

namespace TelsaVio
{
    public class LogFiles
    {
        private StringBuilder _aud, _exe, _failuretimes;
        private DataTable _exedt;

        public string ReadFile(string fileName)
        {
            StreamReader objReader = null;
            FileStream objFileStream = null;
            string strcontents = "";
            string sfileName = fileName;

            try
            {
                // FileShare.ReadWrite lets the read succeed while another writer still has the log
                // file open.
                objFileStream = new FileStream(sfileName, System.IO.FileMode.Open, FileAccess.Read, FileShare.ReadWrite);                
                objReader = new StreamReader(objFileStream);
                strcontents = objReader.ReadToEnd();
                return strcontents;
            }
            catch (Exception exp)
            {
                // On failure the error text is returned instead of an exception, so callers parse
                // it as ordinary log lines.
                strcontents = "Failed to read the file due to "+ exp.Message + " - " + exp.StackTrace;
            }
            finally
            {
                // If the open failed, the reader or stream is null; the resulting exception on
                // Close is swallowed here.
                try
                {
                    objReader.Close();
                    objFileStream.Close();
                }
                catch (Exception)
                {
                   
                }
            }
            return strcontents;
        }

        public StringBuilder AuditLogs
        {
            get
            {
                // Created on first read, so callers can append without a null check, even after
                // null was assigned.
                if (_aud == null)
                {
                    _aud = new StringBuilder();
                }
                return _aud;
            }
            set
            {

                if (_aud == null)
                {
                    _aud = new StringBuilder();
                }
                _aud = value;
            }
        }

        public StringBuilder ExceptionLogs
        {
            get
            {
                if (_exe == null)
                {
                    _exe = new StringBuilder();
                }
                return _exe;
            }
            set
            {

                if (_exe == null)
                {
                    _exe = new StringBuilder();
                }
                _exe = value;
            }
        }

        public HttpContext HttpCTX
        {
            get
            {
                // HttpContext.Current is null outside a request, so the folder properties below
                // throw there.
                return HttpContext.Current;
            }
        }

        public string LogAuditFolder
        {
            get
            {
                return HttpCTX.Server.MapPath("~/logs/Audit");
            }
        }

        public string LogExceptionFolder
        {
            get
            {
                return HttpCTX.Server.MapPath("~/logs/Exceptions");
            }
        }

        private DataTable dt;
        /// <summary>
        /// Builds the table on first call; all seven columns default to string type. A row passed
        /// in must come from this table's NewRow, or Rows.Add throws.
        /// </summary>
        public DataTable AuditTable(DataRow row)
        {
            if (dt == null)
            {
                dt = new DataTable("Audit");
                DataColumn column = new DataColumn("Time");
                dt.Columns.Add(column);
                column = new DataColumn("IP");
                dt.Columns.Add(column);
                column = new DataColumn("UserID");
                dt.Columns.Add(column);
                column = new DataColumn("EmployeeNo");
                dt.Columns.Add(column);
                column = new DataColumn("Page/Form");
                dt.Columns.Add(column);
                column = new DataColumn("Action");
                dt.Columns.Add(column);
                column = new DataColumn("Status");
                dt.Columns.Add(column);                
            }

            if (row != null)
            {
                dt.Rows.Add(row);
            }

            if (dt.Rows.Count > 1)
            {
                // Sorting affects only DefaultView and compares Time as text; Rows keeps insertion
                // order.
                dt.DefaultView.Sort = "Time";
            }
            return dt;
        }

        /// <summary>
        /// Same lazy build as AuditTable, with four string columns and no sort.
        /// </summary>
        public DataTable ExceptionTable(DataRow row)
        {
            if (_exedt == null)
            {
                _exedt = new DataTable("Exceptions");
                DataColumn column = new DataColumn("Time");
                _exedt.Columns.Add(column);
                column = new DataColumn("LogType");
                _exedt.Columns.Add(column);
                column = new DataColumn("Class");
                _exedt.Columns.Add(column);
                column = new DataColumn("ExceptionMessage");
                _exedt.Columns.Add(column);
               
            }

            if (row != null)
            {
                _exedt.Rows.Add(row);
            }
           
            return _exedt;
        }

        public void AddRow(string l)
        {
            // Needs at least nine fields; fields 5 and 6 are skipped. For example,
            // "t|ip|u|e|p|x|y|act|ok" gives Action "act" and Status "ok". Shorter lines, such as
            // blank lines, are dropped.
            string[] columns = l.Split('|');
            if (columns.Length < 9)
            {
                return;
            }
            DataRow row = AuditTable(null).NewRow();
            if (_failuretimes == null)
            {
                _failuretimes = new StringBuilder();
            }
            row["Time"] = columns[0];
            row["IP"] = columns[1];
            row["UserID"] = columns[2];
            row["EmployeeNo"] = columns[3];
            row["Page/Form"] = columns[4];
            row["Action"] = columns[7];
            row["Status"] = columns[8];
            AuditTable(row);
        }

        public void AddExeRow(string l)
        {
            string[] columns = l.Split('|');
            // Only lines with exactly six fields are kept; fields 1 and 4 are discarded.
            if (columns.Length == 6)
            {
                string[] cols = l.Split('|');

                DataRow row = ExceptionTable(null).NewRow();
                // Commas in the time become periods, so "10:00:01,250" becomes "10:00:01.250".
                row["Time"] = cols[0].Replace(",", ".");
                row["LogType"] = cols[2];
                row["Class"] = cols[3];
                // Commas in the message become spaces.
                row["ExceptionMessage"] = cols[5].Replace("|"," ").Replace(",", " ");
                ExceptionTable(row);
            }
        }

        public DataTable GetUserExceptions(string u, DateTime d1, bool err)
        {
            // The cached table is shared by all requests until the cache drops it.
            if (HttpCTX.Cache["Exceptions"] != null)
            {
                return (DataTable)HttpCTX.Cache["Exceptions"];
            }

            // On a cache miss, the new instance's constructor rescans both folders and recaches
            // both tables.
            LogFiles logFiles = new LogFiles(d1, u, err);
            return logFiles.ExceptionTable(null);
        }

        public DataTable GetUserData(string u, DateTime d1, bool err)
        {
            if (HttpCTX.Cache["Audit"] != null)
            {
                return (DataTable)HttpCTX.Cache["Audit"];
            }

            LogFiles logFiles = new LogFiles(d1, u, err);
            return logFiles.AuditTable(null);
        }

        public void SetUserLogs(string userid, DateTime? d1, bool? error)
        {
            // Both folder listings are taken before any reading, so files added during the scan
            // are not seen.
            string[] exceptionFiles = Directory.GetFiles(LogExceptionFolder);
            string[] logfiles = Directory.GetFiles(LogAuditFolder);
            int iline = 0;
            foreach (String file in logfiles)
            {
                // Splitting on '\n' leaves any '\r' from CRLF files at the end of each line's last
                // field.
                string[] l1 = ReadFile(file).Split('\n');

                foreach (string x in l1)
                {
                    // AppendLine adds its own newline after the explicit "\n", so each line is
                    // followed by a blank one.
                    AuditLogs.AppendLine(x + "\n");
                    AddRow(x);
                    iline++;
                }
            }

            // The audit table is cached before the exception files are read.
            Helpers.AddToCache("Audit",AuditTable(null),0);

            foreach (String file in exceptionFiles)
            {
                // The tables are instance fields, so calling this again on the same instance adds
                // every row a second time.
                string[] l1 = ReadFile(file).Split('\n');
                foreach (string x in l1)
                {
                    AddExeRow(x);
                    iline++;
                }
            }

            Helpers.AddToCache("Exceptions", ExceptionTable(null), 0);
        }

        #region Constructors
        /// <summary>
        /// Each constructor triggers the full disk scan and caching.
        /// </summary>
        public LogFiles()
        {
            SetUserLogs("",null,null);
        }
        public LogFiles(string user)
        {
            SetUserLogs(user,null,null);
        }
        public LogFiles(DateTime d1)
        {
            SetUserLogs("",d1,null);
        }
        public LogFiles(bool error)
        {
            SetUserLogs("", null, error);
        }
        public LogFiles(string user,bool error)
        {
            SetUserLogs(user, null, error);
        }
        public LogFiles(DateTime d1,string user)
        {
            SetUserLogs(user,d1,null);
        }
        public LogFiles(DateTime d1, string user,bool error)
        {
            SetUserLogs(user,d1,error);
        }
        #endregion
    }
}
