/*
 * Holds a version string in a static field; the class keeps no instance state.
 */
using System.Web;
using System.Timers;
using System.Net.Mail;
using CYRETOR.Encryption;

using System.Security.Cryptography;
using Microsoft.Win32;
using Microsoft.Web.Administration;
using System.ServiceProcess;
using System.Data.SqlClient;
using System.Data.OleDb;
using System.Data.Sql;
using System.Web.UI;
using System.Net.Http;
using System.Net.Http.Formatting;

namespace SybeRen
{
    class GlobalVariables
    {
        public GlobalVariables()
        {

        }

        /// <summary>
        /// Static, so callers read it without creating an instance.
        /// </summary>
        public static string version = "5.0";
    }

}
