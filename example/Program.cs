using System;
using System.IO;
using System.Web;
using System.Web.Hosting;
using System.Web.SessionState;
using BRADEZADataAccess;
using SybeRen;
using TelsaVio;

namespace Example
{
    /// <summary>
    /// What the ESS web site does, and no more: ASP.NET's hosting API makes the example's folder the site
    /// (its web.config holds the site's appSettings; ~/ maps there), the site sets up Application, Cache and
    /// the signed-in user's Session, then a page calls the back end's classes.
    /// </summary>
    public class Site : MarshalByRefObject
    {
        const string Serial = "00000000001";
        const int Empnbr = 1001;
        const string UserID = "jsmith";

        public void Run()
        {
            var ctx = new HttpContext(new SimpleWorkerRequest("default.aspx", "", new StringWriter()));
            HttpContext.Current = ctx;
            SessionStateUtility.AddHttpSessionStateToContext(ctx, new HttpSessionStateContainer(Guid.NewGuid().ToString("N"),
                new SessionStateItemCollection(), new HttpStaticObjectsCollection(), 20, true, HttpCookieMode.UseUri, SessionStateMode.InProc, false));

            // Application start: the connection string, decrypted from the site's appSettings.
            ctx.Application["LinqToSQL"] = INFOHRDBDataContext.ConnectionString;
            HttpRuntime.Cache["LinqToSQL"] = INFOHRDBDataContext.ConnectionString;

            // Login: the session of the signed-in user.
            ctx.Session["SerialNo"] = Serial;
            ctx.Session["UserID"] = UserID;
            ctx.Session["glbLEE_ID"] = Empnbr.ToString();
            ctx.Session["UserEmpnbr"] = Empnbr.ToString();
            ctx.Session["MyCulture"] = new System.Globalization.CultureInfo("en-US");

            // HR adds the employee, his e-mail and his user account.
            using (var employees = new EmployeeRepository())
                employees.AddEmployee(new HREMP { ED_COMPNO = "001", ED_EMPNBR = Empnbr, ED_FNAME = "JOHN", ED_SURNAME = "SMITH", ED_EMP = "A", ED_PROV = "ON", ED_DOH = new DateTime(2015, 4, 1) });
            using (var emails = new EmailRepository())
                emails.AddEmail(new HR_EMAIL { EM_COMPNO = "001", EM_USERID = UserID, EM_ADDRESS = "john.smith@example.org", EM_RECEIVE = true, EM_SEND = true });
            using (var users = new UsersRepository())
                users.AddUser(new HR_SECURE_BASIC { COMPNO = "001", USERID = UserID, USERNAME = "John Smith", PassWord = "Winter2026", EMPNBR = Empnbr, Empnbr_Based = true });

            Console.WriteLine("Login with the right password: " + (UsersRepository.CheckUser(UserID, "Winter2026") ? "accepted" : "refused"));
            Console.WriteLine("Login with a wrong password:   " + (UsersRepository.CheckUser(UserID, "Summer2026") ? "accepted" : "refused"));

            using (var employees = new EmployeeRepository())
            {
                HREMP me = employees.GetEmployeeBetterDetails(Empnbr, UserID);
                Console.WriteLine("Employee {0}: {1} {2}, e-mail {3}", me.ED_EMPNBR, me.ED_FNAME, me.ED_SURNAME, me.ED_EMAIL);
            }

            // A vacation request, checked and submitted as the request page does.
            using (var dc = INFOHRDBDataContext.CreateContext())
            using (var requests = new RequestRepository(dc, Serial, Empnbr.ToString(), Empnbr.ToString(), "boss@example.org", UserID))
            {
                var req = new HR_VACTIMEOFF_REQ
                {
                    VT_COMPNO = "001", VT_EMPNBR = Empnbr, VT_EMPNAME = "SMITH, JOHN", VT_REASON_TABL = "ATTREAS", VT_REASON = "VAC",
                    VT_FROM = new DateTime(2026, 12, 21), VT_TO = new DateTime(2026, 12, 21), VT_HRS = 8, VT_SUPER = 1000,
                    VT_SUPEREMAIL = "boss@example.org", VT_EMPEMAIL = "john.smith@example.org", VT_USERID = UserID, VT_LUSER = UserID,
                    VT_REQDATE = DateTime.Today, VT_APPROVED = "SUBMITTED", VT_ISSCHEDULEREQ = false
                };
                req = RequestRepository.ValidateRequest(req);
                Console.WriteLine("Request check: " + Messages.GetMessage(req.ObjectState).Message);
                requests.AddRequest(req);
                foreach (var r in requests.GetEmployeeRequests(Empnbr))
                    Console.WriteLine("Request {0}: {1} {2:yyyy-MM-dd} to {3:yyyy-MM-dd}, {4} hours, status {5}", r.VT_REQID, r.VT_REASON, r.VT_FROM, r.VT_TO, r.VT_HRS, r.VT_APPROVED);
            }
        }
    }

    public static class Program
    {
        public static void Main()
        {
            string folder = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".."));
            var site = (Site)ApplicationHost.CreateApplicationHost(typeof(Site), "/", folder);
            site.Run();
            Update(folder);
        }

        /// <summary>
        /// The updater's part: put the ESS site into IIS (the IIS stand-in keeps its configuration in a file of
        /// the example's own), then read and change a setting in a copy of the site's web.config.
        /// </summary>
        static void Update(string folder)
        {
            string iisConfig = Path.Combine(folder, "bin", "applicationHost.config");
            File.Delete(iisConfig);
            Environment.SetEnvironmentVariable("IIS_APPLICATIONHOST_CONFIG", iisConfig);
            string siteDir = Path.Combine(folder, "bin", "ess");
            Directory.CreateDirectory(siteDir);
            File.Copy(Path.Combine(folder, "web.config"), Path.Combine(siteDir, "web.config"), true);

            IIS7Plus.CreateAppPool("ihrwebdn", true);
            IIS7Plus.CreateSite(siteDir, "ess.local", "ESS", "ihrwebdn");
            IIS7Plus.AddVirtualDirectory("ESS", "ihrwebdn", "/ihrwebdn", siteDir, "", "");
            IIS7Plus.AssignSiteToPool(siteDir, "ESS", "ihrwebdn");
            Console.WriteLine("IIS: site ESS (id " + IIS7Plus.GetSiteIdByHostName("ess.local") + ") exists: "
                + IIS7Plus.IsWebsiteExists("ESS") + "; pool ihrwebdn exists: " + Prerequisits.ApplicatonPoolExists("ihrwebdn"));

            AppConfig config = new AppConfig();
            Console.WriteLine("web.config Logging = " + config.GetValue("Logging", siteDir));
            config.SetValue("Logging", "off", siteDir);
            config.SetValue("UpdaterVersion", "5.0", siteDir);
            Console.WriteLine("web.config Logging = " + config.GetValue("Logging", siteDir)
                + ", UpdaterVersion = " + config.GetValue("UpdaterVersion", siteDir));
        }
    }
}
