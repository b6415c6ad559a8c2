using System;
using System.Collections.Specialized;
using System.Configuration;
using System.IO;
using System.Reflection;
using System.Web;
using System.Web.Hosting;
using System.Web.SessionState;
using BRADEZADataAccess;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace TelsaVio.Tests
{
    /// <summary>
    /// Does the ESS site's part for the tests: this domain is made the site's application (its folder
    /// is the test output, so Server.MapPath("~/logs/…") resolves there), and each test gets
    /// a real HttpContext with the site's Application, Cache and the signed-in user's Session.
    /// </summary>
    public static class Host
    {
        public static readonly string Folder = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar);

        /// <summary>The stand-in's connection string: the site's appSettings value, decrypted as the site does.</summary>
        public static readonly string ConnectionString;

        /// <summary>The site's appSettings (App.config), read before any request.</summary>
        static readonly NameValueCollection Settings = new NameValueCollection(ConfigurationManager.AppSettings);

        static Host()
        {
            // LINQTOSQL, when set, points the tests at another stand-in instance.
            ConnectionString = Environment.GetEnvironmentVariable("LINQTOSQL")
                ?? CYRETOR.Encryption.SymCrypt.Decrypt(Settings["LinqToSQL"], "YOUR_ENCRYPTION_KEY");
            Settings["LinqToSQL"] = CYRETOR.Encryption.SymCrypt.Encrypt(ConnectionString, "YOUR_ENCRYPTION_KEY");
            AppDomain.CurrentDomain.SetData(".appPath", Folder + Path.DirectorySeparatorChar);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            AppDomain.CurrentDomain.SetData(".appId", "ESS");
            AppDomain.CurrentDomain.SetData(".hostingVirtualPath", "/");
            AppDomain.CurrentDomain.SetData(".hostingInstallDir", Path.GetDirectoryName(typeof(object).Assembly.Location));
        }

        /// <summary>A data context of the test's own on the stand-in.</summary>
        public static INFOHRDBDataContext Ctx() { return new INFOHRDBDataContext(ConnectionString); }

        /// <summary>A statement of the test's own, its values as {0}… parameters.</summary>
        public static int Sql(string q, params object[] a) { using (var c = Ctx()) return c.ExecuteCommand(q, a); }

        /// <summary>A request of the signed-in user, with the session values the site sets at login.</summary>
        public static HttpContext SignIn(string userid, int empnbr, string serial = "00000000001", int? shownEmpnbr = null)
        {
            var ctx = new HttpContext(new SimpleWorkerRequest("default.aspx", "", new StringWriter()));
            HttpContext.Current = ctx;
            SessionStateUtility.AddHttpSessionStateToContext(ctx, new HttpSessionStateContainer(Guid.NewGuid().ToString("N"),
                new SessionStateItemCollection(), new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseUri, SessionStateMode.InProc, false));
            // This domain is not a hosted site: inside a request its configuration has no appSettings, so the
            // site's are handed to it.
            var requestSettings = ConfigurationManager.AppSettings;
            if (requestSettings["LinqToSQL"] == null)
            {
                typeof(NameObjectCollectionBase).GetProperty("IsReadOnly", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(requestSettings, false);
                requestSettings.Add(Settings);
            }
            ctx.Application["LinqToSQL"] = ConnectionString;
            HttpRuntime.Cache["LinqToSQL"] = ConnectionString;
            ctx.Session["SerialNo"] = serial;
            ctx.Session["UserID"] = userid;
            ctx.Session["glbLEE_ID"] = (shownEmpnbr ?? empnbr).ToString();
            ctx.Session["UserEmpnbr"] = empnbr.ToString();
            ctx.Session["MyCulture"] = new System.Globalization.CultureInfo("en-US");
            return ctx;
        }
    }
}
