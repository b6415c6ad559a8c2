/*
 * Tests for the SybeRen installer helpers: folder permissions, test-site install, web.config
 * appSettings editing and URL liveness. The test classes that derive from Fixture work inside its
 * Dir folder and read the SybeRen.log written there. Permission checks read Unix mode bits through
 * the stat tool, so they need a system that has stat. Install checks ask IIS, through
 * ServerManager, for the pool, application and virtual directory the installer created. Local HTTP
 * answers come from LocalServer, which serves fixed bytes at one path.
 */
using System;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.Hosting;
using Microsoft.Web.Administration;
using Xunit;

namespace SybeRen.Tests
{
    /// <summary>
    /// Checks that SetAce changes the group and other write bits of the target, with and without
    /// inheritance, and how it fails on an empty or a missing path.
    /// </summary>
    public class DirectoryPermissionTests : Fixture
    {
        [Fact]
        public void SetAce_grants_modify_on_the_folder_and_all_below_it()
        {
            // A file two levels down shows whether the grant reached the items below the folder
            // and not only the folder itself.
            string folder = Path.Combine(Dir, "site");
            Directory.CreateDirectory(Path.Combine(folder, "bin"));
            File.WriteAllText(Path.Combine(folder, "bin", "a.dll"), "");
            Assert.Equal(0, Mode(folder + "/bin/a.dll") & 0x12); // no group or other write yet
            Assert.True(new DirectoryPermission(folder, "IIS_IUSRS", "M").SetAce());
            // Mask 0x12 is octal 022, the group-write and other-write bits, so 0x12 means both
            // were added.
            Assert.Equal(0x12, Mode(folder + "/bin/a.dll") & 0x12);

            // The default rights read only; without inheritance only the folder itself gets them.
            string other = Path.Combine(Dir, "other");
            Directory.CreateDirectory(Path.Combine(other, "bin"));
            Assert.True(new DirectoryPermission(other, "IIS_IUSRS", "R").SetAce());
            // A read-only grant adds no write bit, so the masked mode stays 0.
            Assert.Equal(0, Mode(other) & 0x12);
            Assert.True(new DirectoryPermission(other, "IIS_IUSRS", "M") { InheritSubDirectories = false }.SetAce());
            // The folder gets both write bits while its bin child keeps 0, because
            // InheritSubDirectories is false.
            Assert.Equal(new[] { 0x12, 0 }, new[] { Mode(other) & 0x12, Mode(other + "/bin") & 0x12 });
        }

        [Fact]
        public void SetAce_refuses_an_empty_path_and_reports_a_missing_one()
        {
            // An empty path is rejected before any file system call, with a fixed message.
            DirectoryPermission empty = new DirectoryPermission("", "IIS_IUSRS", "M");
            Assert.False(empty.SetAce());
            Assert.Equal("Path cannot be empty.", empty.ErrorMessage);
            // A path that does not exist also returns false, with a message that starts with a
            // fixed prefix and goes on with details.
            DirectoryPermission missing = new DirectoryPermission(Path.Combine(Dir, "missing"), "IIS_IUSRS", "M");
            Assert.False(missing.SetAce());
            Assert.StartsWith("Unable to set permissions on", missing.ErrorMessage);
        }

        /// <summary>
        /// Runs "stat -c %a" and parses its output in base 8. For example, "664" becomes 436, and
        /// 436 &amp; 0x12 is 0x10, which means group write only.
        /// </summary>
        private static int Mode(string path)
        {
            using (System.Diagnostics.Process stat = System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("stat", "-c %a " + path) { UseShellExecute = false, RedirectStandardOutput = true }))
                return Convert.ToInt32(stat.StandardOutput.ReadToEnd().Trim(), 8);
        }
    }

    public class InstallTestSiteTests : Fixture
    {
        /// <summary>
        /// Checks an installed site: the unpacked dll, that the zip is no longer in Dir, a
        /// Classic-pipeline pool named after the app, and its application under the Default Web
        /// Site pointing at installDir plus "\BRADEZATestApp".
        /// </summary>
        private void AssertInstalled(string installDir)
        {
            Assert.True(File.Exists(Path.Combine(installDir, "BRADEZATestApp", "bin", "TestApp.dll")));
            Assert.False(File.Exists(Path.Combine(Dir, "BRADEZATestApp.zip")));
            ServerManager iis = new ServerManager();
            Assert.Equal(ManagedPipelineMode.Classic, iis.ApplicationPools["BRADEZATestApp"].ManagedPipelineMode);
            Application app = iis.Sites["Default Web Site"].Applications["/BRADEZATestApp"];
            Assert.Equal("BRADEZATestApp", app.ApplicationPoolName);
            Assert.Equal(installDir + "\\BRADEZATestApp", app.VirtualDirectories["/BRADEZATestApp"].PhysicalPath);
        }

        [Fact]
        public void InstallTestSite_installs_from_the_downloads_folder_and_again_over_it()
        {
            Directory.CreateDirectory(Path.Combine(Dir, "downloads"));
            // A zip in the downloads folder under Dir makes the installer use that copy, as the
            // log line asserted below shows.
            File.WriteAllBytes(Path.Combine(Dir, "downloads", "BRADEZATestApp.zip"), TestAppZip());
            string installDir = Path.Combine(Dir, "wwwroot");
            Prerequisits.InstallTestSite(installDir);
            Prerequisits.InstallTestSite(installDir);
            AssertInstalled(installDir);
            string log = File.ReadAllText(Path.Combine(Dir, "SybeRen.log"));
            Assert.Contains("Using local downloads folder", log);
            Assert.Contains("Finished Unzipping", log);
        }

        [Fact]
        public void InstallTestSite_downloads_from_BaseURL_when_there_is_no_local_zip()
        {
            string installDir = Path.Combine(Dir, "wwwroot");
            // Without a local zip, the installer fetches TestApp.zip from BaseURL, so the server
            // has to listen on exactly that port for the duration of the call.
            using (new LocalServer("/TestApp.zip", TestAppZip(), 48391)) // the port of BaseURL in App.config
                Prerequisits.InstallTestSite(installDir);
            AssertInstalled(installDir);
            Assert.Contains("Downloading from the internet: http://127.0.0.1:48391/TestApp.zip", File.ReadAllText(Path.Combine(Dir, "SybeRen.log")));
        }
    }

    /// <summary>
    /// Checks reads and writes of appSettings keys in a web.config. Entries with the same key in
    /// other sections are left alone.
    /// </summary>
    public class AppConfigTests : Fixture
    {
        /// <summary>
        /// The custom section also holds a Theme key, with a different value, so the tests can see
        /// that only appSettings is read and changed.
        /// </summary>
        private const string Config = "<configuration><custom><add key='Theme' value='other' /></custom>" +
            "<appSettings><add key='Theme' value='blue' /><add key='Logging' value='on' /></appSettings></configuration>";

        [Fact]
        public void GetValue_and_SetValue_read_and_write_appSettings_of_a_web_config()
        {
            File.WriteAllText(Path.Combine(Dir, "web.config"), Config);
            AppConfig config = new AppConfig();
            Assert.Equal("blue", config.GetValue("Theme", Dir));
            // The second argument can be a folder or the web.config file itself. Setting a key
            // that does not exist yet, like BaseURL, adds it.
            Assert.True(config.SetValue("Theme", "green", Dir));
            Assert.True(config.SetValue("BaseURL", "http://localhost/ihrwebdn", Dir + "/web.config"));
            Assert.Equal("green", config.GetValue("Theme", Dir));
            Assert.Equal("http://localhost/ihrwebdn", config.GetValue("BaseURL", Dir));
            // The custom section's Theme is still "other" after the appSettings Theme was changed.
            Assert.Contains("value=\"other\"", File.ReadAllText(Path.Combine(Dir, "web.config")));
        }

        [Fact]
        public void A_config_without_appSettings_is_refused()
        {
            File.WriteAllText(Path.Combine(Dir, "web.config"), "<configuration />");
            // Both reading and writing throw when the file has no appSettings section.
            Assert.Throws<InvalidOperationException>(() => new AppConfig().GetValue("Theme", Dir));
            Assert.Throws<InvalidOperationException>(() => new AppConfig().SetValue("Theme", "x", Dir));
        }

        [Fact]
        public void RemoveElement_removes_a_key_from_the_web_config_of_the_site_handling_the_request()
        {
            // The site's part: this domain is its application, with a folder of its own, and a request is running.
            string site = Path.Combine(Path.GetTempPath(), "syberen-tests", "site");
            Directory.CreateDirectory(site);
            // These AppDomain entries give the hosting runtime its physical and virtual
            // application roots, so the worker request below and the web.config lookup both
            // resolve to the site folder.
            AppDomain.CurrentDomain.SetData(".appPath", site + Path.DirectorySeparatorChar);
            AppDomain.CurrentDomain.SetData(".appVPath", "/");
            HttpContext.Current = new HttpContext(new SimpleWorkerRequest("default.aspx", "", new StringWriter()));
            File.WriteAllText(Path.Combine(site, "web.config"), Config);
            AppConfig config = new AppConfig { ConfigType = (int)ConfigFileType.WebConfig };
            // The first removal finds Theme and returns true. The second finds nothing and returns
            // false.
            Assert.True(config.removeElement("Theme"));
            Assert.False(config.removeElement("Theme"));
            // Other appSettings keys and the custom section's value survive the removal.
            Assert.Equal("on", config.GetValue("Logging", site));
            Assert.Contains("other", File.ReadAllText(Path.Combine(site, "web.config")));
        }
    }

    public class RESTClientTests
    {
        [Fact]
        public void IsUrlLive_is_true_only_for_a_success_answer()
        {
            // Only the /ihrwebdn path is served, so any other path on this server gets a
            // non-success answer.
            using (LocalServer server = new LocalServer("/ihrwebdn", new byte[0]))
            {
                Assert.True(RESTClient.IsUrlLive(server.Url + "/ihrwebdn"));
                Assert.False(RESTClient.IsUrlLive(server.Url + "/missing"));
            }
            // A free port has no listener, so the connection fails and IsUrlLive returns false
            // instead of throwing.
            Assert.False(RESTClient.IsUrlLive("http://127.0.0.1:" + LocalServer.FreePort() + "/ihrwebdn"));
        }
    }
}
