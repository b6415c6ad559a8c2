/*
 * Verifies that a Windows host can serve the web application under IIS, then installs and calls a
 * small test application to prove it. CheckPreRequisits runs an ordered chain of checks: OS
 * edition (a warning only), the .NET 4 framework folder, the default web root, the W3SVC service,
 * and an application pool. It stops with false at the first hard failure and reports progress
 * through an optional callback. InstallTestSite clears any earlier copy, rebuilds the pool and
 * virtual directory under the site from Util.GetSiteNameAndId, fetches the zip locally or from the
 * configured BaseURL, and unpacks it. CheckTestSite then calls the app's TestApi endpoint and
 * reads back a Message.
 */
using Microsoft.Web.Administration;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.ServiceProcess;
using System.Threading.Tasks;

namespace SybeRen
{
    public static class Prerequisits
    {
        /// <summary>
        /// Read once, when the class is first used. If the BaseURL app setting is missing, this
        /// falls back to an empty string, so only the relative path is appended when
        /// InstallTestSite builds the download address.
        /// </summary>
        private static string baseURL = System.Configuration.ConfigurationManager.AppSettings["BaseURL"] ?? "";

        /// <summary>
        /// True only when the World Wide Web Publishing service is in the Running state; stopped,
        /// paused and pending states all give false.
        /// </summary>
        private static bool IsIISRunning()
        {
            bool bval = false;
            ServiceController sc = new ServiceController("W3SVC"); //IIS Admin Service is "IISADMIN"
            if (sc.Status == ServiceControllerStatus.Running)
            {
                bval = true;
            }
            return bval;
        }

        /// <summary>
        /// Opens a ServerManager on the local IIS configuration just for this lookup and disposes
        /// it afterwards; names are compared with exact, case-sensitive string equality.
        /// </summary>
        public static bool ApplicatonPoolExists(string name)
        {
            bool retVal = false;

            using (ServerManager serverManager = new ServerManager())
            {
                retVal = serverManager.ApplicationPools.Any(t => t.Name == name);
            }

            return retVal;
        }

        /// <summary>
        /// Each step is logged into contentList with a timestamp, and the whole list is written in
        /// one call at the end. Errors raised inside the outer try are appended to that list rather
        /// than passed to the caller.
        /// </summary>
        public static void InstallTestSite(string installDir)
        {
            List<string> contentList = new List<string>();
            try
            {
                string AppFolder = "BRADEZATestApp";
                AppFolder = AppFolder.Replace("\\", "");
                // The app folder sits directly under the install directory, e.g.
                // C:\inetpub\wwwroot gives C:\inetpub\wwwroot\BRADEZATestApp.
                string destfolderApi = installDir + "\\BRADEZATestApp";
                contentList.Add(DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Starting the install the BRADEZA Test App destfolderApi=" + destfolderApi + " AppFolder=" + AppFolder);

                contentList.Add(DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " URL=http://localhost/BRADEZATestApp");
                // Item2 of the returned tuple is the website name under which the application is
                // created and later removed.
                var websiteName = Util.GetSiteNameAndId().Item2;
                contentList.Add(DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " sitename=" + websiteName);

                // Each cleanup step has its own try, so a folder, pool, website or application
                // left missing by an earlier run neither stops the remaining cleanup nor the fresh
                // install; failures go straight to the log.
                try
                {
                    if (Directory.Exists(destfolderApi))
                    {
                        Directory.Delete(destfolderApi, true);
                    }
                    Util.RecyclePool(AppFolder);

                    Task.Delay(30000);
                }
                catch (Exception xerror) { Util.WriteContent("Failed to clean up the installation." + xerror.ToString(), true); }
                try
                {

                    IIS7Plus.RemoveIISWebsite(AppFolder);
                }
                catch (Exception xerror) { Util.WriteContent("Failed to clean up the installation." + xerror.ToString(), true); }
                try
                {
                    IIS7Plus.DeleteApp(websiteName, AppFolder);
                }
                catch (Exception xerror) { Util.WriteContent("Failed to clean up the installation." + xerror.ToString(), true); }
                // From here the steps are not individually guarded: a failure creating the folder,
                // pool, virtual directory or pool assignment jumps to the outer catch and skips
                // the download and unzip.
                Directory.CreateDirectory(destfolderApi);

                // The pool shares the app folder's name, which is the name the cleanup steps above
                // recycle and remove on the next run.
                IIS7Plus.CreateAppPool(AppFolder, false);
                contentList.Add(DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " created AppFolder=" + AppFolder);

                // Maps the virtual path /BRADEZATestApp on the site to the freshly created
                // physical folder.
                IIS7Plus.AddVirtualDirectory(websiteName, AppFolder, "/" + AppFolder, destfolderApi, "", "");
                IIS7Plus.AssignSiteToPool(destfolderApi, websiteName, AppFolder);
                contentList.Add(DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " AssignSiteToPool AppFolder=" + AppFolder + " folder=" + destfolderApi);

                // Applied here to the empty folder and again after extraction, once the unpacked
                // files exist.
                Util.ReApplySecurity(destfolderApi);
                contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Created The App Pool: " + AppFolder);

                //Get test site from creator.
                try
                {
                    // A zip already placed in the downloads folder under the current directory
                    // takes precedence and is copied over any existing one; only otherwise is it
                    // fetched from BaseURL. Either way it ends up as BRADEZATestApp.zip in the
                    // working directory, which the relative paths below rely on.
                    if (File.Exists(Environment.CurrentDirectory + "\\downloads\\BRADEZATestApp.zip"))
                    {
                        contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Using local downloads folder: downloads\\BRADEZATestApp.zip");

                        File.Copy(Environment.CurrentDirectory + "\\downloads\\BRADEZATestApp.zip", Environment.CurrentDirectory + "\\BRADEZATestApp.zip", true);
                    }
                    else
                    {
                        using (WebClient client = new WebClient())
                        {
                            contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Downloading from the internet: " + baseURL + "/TestApp.zip");

                            client.DownloadFile(baseURL + "/TestApp.zip", "BRADEZATestApp.zip");
                        }
                    }
                }
                catch (Exception error)
                {
                    // The install continues after a failed fetch; the unzip step below then fails
                    // on the missing file, and the outer catch records that error.
                    contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Failed to download test app:  " + error);
                }
                contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Downloaded BRADEZATestApp.zip");

                //UnZip the files
                contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Unzipping BRADEZATestApp.zip");
                // Util.UnZipFolder is tried first; if it throws for any reason, the framework's
                // ZipFile extractor unpacks the same archive by its full path, into a folder that
                // was just recreated empty. An exception from that fallback reaches the outer
                // catch.
                try
                {
                    Util.UnZipFolder("BRADEZATestApp.zip", destfolderApi, "", "");
                }
                catch (Exception)
                {
                    System.IO.Compression.ZipFile.ExtractToDirectory(Environment.CurrentDirectory + "\\BRADEZATestApp.zip", destfolderApi);
                }
                Util.ReApplySecurity(destfolderApi);

                contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " Finished Unzipping BRADEZATestApp.zip");
                try
                {
                    // Removing the temporary zip is best effort, and any error is ignored.
                    File.Delete("BRADEZATestApp.zip");
                }
                catch (Exception)
                {

                }
            }
            catch (Exception error)
            {
                // Errors from the unguarded steps are logged with their full exception text and
                // swallowed, so CheckPreRequisits learns of a broken install only through the test
                // call that follows.
                contentList.Add(System.DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " " + error);
            }

            Util.WriteContent(contentList);
        }

        /// <summary>
        /// Returns null on a non-success status and a deserialized Message on success. Any
        /// exception, including the 60-second timeout, is logged and rethrown.
        /// </summary>
        private static Message CheckTestSite(string siteUrl)
        {
            try
            {
                HttpClient client = new HttpClient();
                siteUrl = siteUrl.ToLower().Replace("/ihrwebdn", "/BRADEZATestApp");
                if (siteUrl.IndexOf("/BRADEZATestApp", StringComparison.OrdinalIgnoreCase) < 0)
                {
                    siteUrl = siteUrl.TrimEnd('/') + "/BRADEZATestApp";
                }
                client.BaseAddress = new Uri(siteUrl);
                client.DefaultRequestHeaders.Accept.Clear();
                client.Timeout = TimeSpan.FromSeconds(60);
                //Define GET
                client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                Message result = null;
                // .Result blocks until the response arrives; failures surface as an
                // AggregateException wrapping the underlying error.
                var response = client.GetAsync(siteUrl + "/Home/TestApi").Result;
                if (response.IsSuccessStatusCode)
                {
                    // Fields absent from the JSON body keep Message's defaults, so Success stays
                    // false unless the endpoint sets it.
                    result = response.Content.ReadAsAsync<Message>().Result;
                    Util.WriteContent(" Test site returned: \n" + Newtonsoft.Json.JsonConvert.SerializeObject(result, Newtonsoft.Json.Formatting.Indented), true);
                }

                return result;
            }
            catch (Exception error)
            {
                Util.WriteContent("Failed to recieve a response from the test site: " + error, false);
                throw;
            }
        }
        /// <summary>
        /// Runs the checks in a fixed order and returns false at the first hard failure; only the
        /// OS edition check just warns and continues. The callback receives 10, 20, 30, 40, 50, 60
        /// and 100 as stages pass, and 10 is skipped on a non-server OS. Inside this method the
        /// baseURL parameter hides the static field and is the address the test site is probed at.
        /// </summary>
        public static bool CheckPreRequisits(string baseURL = "http://localhost/", string installationDir = "C:\\inetpub\\wwwroot", Action<int, string> callback = null)
        {
            //base URL must not be included
            installationDir = installationDir.ToLower().Replace("\\ihrwebdn", "");

            var searcher = new System.Management.ManagementObjectSearcher("SELECT Caption FROM Win32_OperatingSystem");
            var strWMI_OSVersion = searcher.Get().Cast<System.Management.ManagementObject>()
                                          .Select(x => x.GetPropertyValue("Caption")).FirstOrDefault();
            // A missing WMI caption becomes Unknown, which lacks "Server" and so only triggers the
            // warning.
            string strWMI_OSVersionStr = strWMI_OSVersion != null ? strWMI_OSVersion.ToString() : "Unknown";


            if (strWMI_OSVersionStr.Contains("Server") == false)
            {
                Util.WriteContent("[CheckPreRequisits] Warnning!!! This not a server edition. ESS may not work as expected. Sessions may be limited due to IIS limitation on this type of environment. " + strWMI_OSVersionStr, false);
            }
            else
            {
                if (callback != null)
                {
                    callback(10, "Server Edition " + strWMI_OSVersionStr + " passed!");
                }

                Util.WriteContent("[CheckPreRequisits] Server Edition: " + strWMI_OSVersionStr + " passed!", true);
            }

            // Either the 32-bit or the 64-bit v4.0.30319 framework folder is enough to pass.
            if ((Directory.Exists(@"C:\Windows\Microsoft.NET\Framework\v4.0.30319") == false)
                && (Directory.Exists(@"C:\Windows\Microsoft.NET\Framework64\v4.0.30319") == false))
            {
                Util.WriteContent(@"[CheckPreRequisits] Microsoft .net folders was not found. C:\Windows\Microsoft.NET\Framework\v4.0.30319 or C:\Windows\Microsoft.NET\Framework64\v4.0.30319", true);
                return false;
            }
            else
            {
                if (callback != null)
                {
                    callback(20, ".Net installation directory found.");
                }

                Util.WriteContent(@"[CheckPreRequisits] .Net installation directory found: C:\Windows\Microsoft.NET\Framework\v4.0.30319 or C:\Windows\Microsoft.NET\Framework64\v4.0.30319", true);
            }
            // This checks the fixed default web root, not installationDir.
            if (Directory.Exists(@"C:\inetpub\wwwroot") == false)
            {
                Util.WriteContent(@"[CheckPreRequisits] IIS Default folder does not exist: C:\inetpub\wwwroot", true);
                return false;
            }
            else
            {
                if (callback != null)
                {
                    callback(30, @"IIS Default folder C:\inetpub\wwwroot found.");
                }

                Util.WriteContent(@"[CheckPreRequisits] IIS Default folder C:\inetpub\wwwroot found.", true);
            }
            if (IsIISRunning() == false)
            {
                Util.WriteContent(@"[CheckPreRequisits] IIS is not running.", true);
                return false;
            }
            else
            {
                if (callback != null)
                {
                    callback(40, @"IIS service is running");
                }

                Util.WriteContent(@"[CheckPreRequisits] IIS service is running", true);
            }

            // The pool is created just before the existence check, so this step verifies that IIS
            // accepted the creation, not that a pool was already there.
            IIS7Plus.CreateAppPool("BRADEZATestApp", false);
            if (ApplicatonPoolExists("BRADEZATestApp") == false)
            {
                Util.WriteContent(@"[CheckPreRequisits] App pool not found: BRADEZATestApp", true);
                return false;
            }
            else
            {
                if (callback != null)
                {
                    callback(50, "App pool found: BRADEZATestApp");
                }

                Util.WriteContent(@"[CheckPreRequisits] App pool found: BRADEZATestApp", true);
            }

            // InstallTestSite logs its own errors without rethrowing, so this catch mainly handles
            // what CheckTestSite rethrows, such as a connection failure or timeout.
            try
            {
                if (callback != null)
                {
                    callback(60, "Installing test site");
                }

                // Here is the NEW Test site.
                InstallTestSite(installationDir);
                Message response = CheckTestSite(baseURL);
                // A null response (non-success HTTP status) and Success=false both count as
                // failure.
                if (response != null && response.Success)
                {
                    if (callback != null)
                    {
                        callback(100, "Test site installed and validted successfully.");
                    }

                    Util.WriteContent(@"[CheckPreRequisits] installed the default test site: BRADEZATestApp.", true);
                    return true;
                }
                else
                {
                    Util.WriteContent(@"[CheckPreRequisits] Failed to get a response from the test site.", true);
                    return false;
                }
            }
            catch (Exception)
            {
                Util.WriteContent(@"[CheckPreRequisits] Failed to install the default test site: BRADEZATestApp.", false);
                return false;
            }
        }
    }
}
