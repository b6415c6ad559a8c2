/*
 * Runs IIS7Plus's pool, site, binding, application and lookup calls against the fresh
 * applicationHost.config that Fixture points IIS_APPLICATIONHOST_CONFIG at, then reads the result
 * back through a new ServerManager. That config already holds Default Web Site and DefaultAppPool,
 * which several tests use. Within a test, later calls rely on earlier ones: pools and sites made
 * first are what the bindings, duplicates and lookups are checked against. Refusals are asserted
 * as a plain Exception, sometimes with the message text or inner exception checked.
 */
using System;
using System.IO;
using System.Linq;
using Microsoft.Web.Administration;
using Xunit;

namespace SybeRen.Tests
{
    public class AppPoolTests : Fixture
    {
        [Fact]
        public void CreateAppPool_creates_the_pool_and_resets_an_existing_one()
        {
            IIS7Plus.CreateAppPool("Ess");
            using (ServerManager iis = new ServerManager())
            {
                ApplicationPool pool = iis.ApplicationPools["Ess"];
                // Without the second argument the pool is made Classic, running as NetworkService.
                Assert.Equal(ManagedPipelineMode.Classic, pool.ManagedPipelineMode);
                Assert.Equal(ProcessModelIdentityType.NetworkService, pool.ProcessModel.IdentityType);
                // Changing the runtime and committing lets the next call show that it resets an
                // existing pool, not just a new one.
                pool.ManagedRuntimeVersion = "v2.0";
                iis.CommitChanges();
            }
            // With true, the same pool comes back at v4.0 and Integrated, overwriting the v2.0 set
            // above.
            IIS7Plus.CreateAppPool("Ess", true);
            ApplicationPool changed = new ServerManager().ApplicationPools["Ess"];
            Assert.Equal("v4.0", changed.ManagedRuntimeVersion);
            Assert.Equal(ManagedPipelineMode.Integrated, changed.ManagedPipelineMode);
            Assert.True(Prerequisits.ApplicatonPoolExists("Ess"));
            Assert.False(Prerequisits.ApplicatonPoolExists("Missing"));
        }

        [Fact]
        public void CreateApplicationPool_sets_the_identity_and_refuses_a_duplicate()
        {
            Assert.True(IIS7Plus.CreateApplicationPool("Hr", ProcessModelIdentityType.SpecificUser, @"CORP\hr", "secret", "v4.0"));
            Assert.True(IIS7Plus.CreateApplicationPool("Static", ProcessModelIdentityType.NetworkService, "", "", null));
            ServerManager iis = new ServerManager();
            Assert.Equal(@"CORP\hr", iis.ApplicationPools["Hr"].ProcessModel.UserName);
            Assert.Equal("", iis.ApplicationPools["Static"].ManagedRuntimeVersion); // No Managed Code
            // A duplicate pool name is refused by throwing, not by returning false.
            Assert.Throws<Exception>(() => IIS7Plus.CreateApplicationPool("Hr", ProcessModelIdentityType.NetworkService, "", "", "v4.0"));
            // SpecificUser with an empty password fails, and the failure is wrapped rather than
            // thrown as is.
            Exception noPassword = Assert.Throws<Exception>(() => IIS7Plus.CreateApplicationPool("X", ProcessModelIdentityType.SpecificUser, "u", "", "v4.0"));
            Assert.IsType<ArgumentNullException>(noPassword.InnerException);
        }

        [Fact]
        public void ChangeAppPoolRuntime_changes_the_pools_of_matching_applications_else_creates_the_pool()
        {
            IIS7Plus.CreateAppPool("hr", true);
            IIS7Plus.AddVirtualDirectory("Default Web Site", "hr", "/docs", Dir, "", "");
            // Ties application hr, made by the line above, to the pool of the same name, so
            // ChangeAppPoolRuntime has an application to match.
            IIS7Plus.AssignSiteToPool(Dir, "Default Web Site", "hr");
            IIS7Plus.CreateAppPool("myhr", true);
            IIS7Plus.AddVirtualDirectory("Default Web Site", "myhr", "/docs", Dir, "", "");
            IIS7Plus.AssignSiteToPool(Dir, "Default Web Site", "myhr");
            // "HR" matches application hr despite the case, but not myhr, so matching is on the
            // whole name, not a part of it.
            IIS7Plus.ChangeAppPoolRuntime("HR", "v2.0");
            // No application matches "Other", so a pool of that name is made; below it is expected
            // at v4.0, not the requested v2.0.
            IIS7Plus.ChangeAppPoolRuntime("Other", "v2.0");
            ServerManager iis = new ServerManager();
            Assert.Equal("v2.0", iis.ApplicationPools["hr"].ManagedRuntimeVersion);
            Assert.Equal(ManagedPipelineMode.Classic, iis.ApplicationPools["hr"].ManagedPipelineMode);
            Assert.Equal("v4.0", iis.ApplicationPools["DefaultAppPool"].ManagedRuntimeVersion);
            Assert.Equal("v4.0", iis.ApplicationPools["myhr"].ManagedRuntimeVersion);
            Assert.Equal("v4.0", iis.ApplicationPools["Other"].ManagedRuntimeVersion);
        }
    }

    public class SiteTests : Fixture
    {
        [Fact]
        public void Sites_and_bindings_are_created_found_and_removed()
        {
            IIS7Plus.CreateSite(Dir, "hr.local", "Hr", "HrPool");
            IIS7Plus.CreateSite(Dir, "other.local", "HR", "Other"); // exists already: left alone
            Assert.True(IIS7Plus.CreateWebSite("Blank"));
            Assert.True(IIS7Plus.AddSiteBinding("Hr", "*", "443", "hr.local", "https"));
            using (ServerManager iis = new ServerManager())
            {
                Site hr = iis.Sites["Hr"];
                Assert.Equal(new[] { "127.0.0.1:80:hr.local", "*:443:hr.local" }, hr.Bindings.Select(b => b.BindingInformation));
                Assert.Equal("HrPool", hr.Applications["/"].ApplicationPoolName);
                // Default Web Site keeps Id 1, and each new site takes the next Id: Hr 2, Blank 3.
                Assert.Equal(new long[] { 1, 2, 3 }, iis.Sites.Select(s => s.Id));
            }
            // Lookup by name ignores case.
            Assert.True(IIS7Plus.IsWebsiteExists("hr"));
            // The same binding twice is refused.
            Assert.Throws<Exception>(() => IIS7Plus.AddSiteBinding("Hr", "*", "443", "hr.local", "https"));
            Assert.Throws<Exception>(() => IIS7Plus.AddSiteBinding("Nowhere", "*", "80", "", "http"));
            IIS7Plus.RemoveIISWebsite("Hr");
            // Removing a site that does not exist does not throw.
            IIS7Plus.RemoveIISWebsite("Nowhere");
            Assert.False(IIS7Plus.IsWebsiteExists("Hr"));
            Assert.True(IIS7Plus.IsWebsiteExists("Blank"));

            // IIS's configuration can't be written: the site is not made, and the call says so.
            File.WriteAllText(Path.Combine(Dir, "locked"), "");
            // Since "locked" is a file, no folder of that name can hold the config, so saving it
            // must fail.
            Environment.SetEnvironmentVariable("IIS_APPLICATIONHOST_CONFIG", Path.Combine(Dir, "locked", "applicationHost.config"));
            Assert.Throws<Exception>(() => IIS7Plus.CreateSite(Dir, "new.local", "New", "HrPool"));
        }

        [Fact]
        public void CreateFtpSite_adds_its_pool_site_and_binding_once()
        {
            Assert.True(IIS7Plus.CreateFtpSite("FtpPool", "Ftp", "CORP", "ftp", "pw", Dir, "*", "21", ""));
            ServerManager iis = new ServerManager();
            Assert.Equal(@"CORP\ftp", iis.ApplicationPools["FtpPool"].ProcessModel.UserName);
            Site ftp = iis.Sites["Ftp"];
            // The site gets exactly one binding, FTP, with an empty host header.
            Assert.Equal("ftp *:21:", ftp.Bindings.Select(b => b.Protocol + " " + b.BindingInformation).Single());
            Assert.Equal(Dir, ftp.Applications["/"].VirtualDirectories["/"].PhysicalPath);
            // A second call fails on the existing site with this exact message.
            Assert.Equal("Site already exists.", Assert.Throws<Exception>(() => IIS7Plus.CreateFtpSite("FtpPool", "Ftp", "CORP", "ftp", "pw", Dir, "*", "21", "")).Message);
        }
    }

    public class ApplicationTests : Fixture
    {
        [Fact]
        public void AddApplication_adds_the_application_and_then_its_further_virtual_directories()
        {
            IIS7Plus.CreateSite(Dir, "hr.local", "Hr", "DefaultAppPool");
            IIS7Plus.CreateAppPool("HrPool");
            // The first call takes a full URL and the root virtual directory "/", which creates
            // the application.
            Assert.True(IIS7Plus.AddApplication("http://hr.local/ihrwebdn", "/ihrwebdn", "HrPool", "/", Dir, null));
            // Called again with a bare host and "/docs", it adds a virtual directory to the
            // application made above.
            Assert.True(IIS7Plus.AddApplication("hr.local", "/ihrwebdn", "HrPool", "/docs", Dir));
            Application app = new ServerManager().Sites["Hr"].Applications["/ihrwebdn"];
            Assert.Equal("HrPool", app.ApplicationPoolName);
            Assert.Equal(new[] { "/", "/docs" }, app.VirtualDirectories.Select(v => v.Path));
            // An unknown pool is refused before anything is added.
            Assert.Contains("does not exist", Assert.Throws<Exception>(() => IIS7Plus.AddApplication("hr.local", "/x", "NoPool", "/", Dir)).Message);
            // A host that no site's binding carries cannot be resolved, so the call throws.
            Assert.Throws<Exception>(() => IIS7Plus.AddApplication("unbound.local", "/x", "HrPool", "/", Dir));
        }

        [Fact]
        public void AddVirtualDirectory_AssignSiteToPool_and_DeleteApp_work_on_the_named_application()
        {
            string folder = Path.Combine(Dir, "hr");
            Assert.True(IIS7Plus.AddVirtualDirectory("Default Web Site", "hr", "/hr", folder, "", ""));
            Assert.True(IIS7Plus.AddVirtualDirectory("Default Web Site", "hr", "/files", folder, "", ""));
            // The same virtual directory path twice within one application is refused.
            Assert.Contains("already exists", Assert.Throws<Exception>(() => IIS7Plus.AddVirtualDirectory("Default Web Site", "hr", "/files", folder, "", "")).Message);
            Assert.Throws<Exception>(() => IIS7Plus.AddVirtualDirectory("Nowhere", "hr", "/hr", folder, "", ""));
            IIS7Plus.AssignSiteToPool(folder, "Default Web Site", "hr");
            // The folder exists by this point although the test never creates it.
            Assert.True(Directory.Exists(folder));
            Application app = new ServerManager().Sites["Default Web Site"].Applications["/hr"];
            Assert.Equal("hr", app.ApplicationPoolName);
            // Application /hr holds its root, the /hr directory given first, and /files, in the
            // order they were added.
            Assert.Equal(new[] { "/", "/hr", "/files" }, app.VirtualDirectories.Select(v => v.Path));
            IIS7Plus.DeleteApp("Default Web Site", "hr");
            Assert.Null(new ServerManager().Sites["Default Web Site"].Applications["/hr"]);
            // On an unknown site any exception type is accepted.
            Assert.ThrowsAny<Exception>(() => IIS7Plus.DeleteApp("Nowhere", "hr"));
        }
    }

    public class FindSiteTests : Fixture
    {
        public FindSiteTests()
        {
            IIS7Plus.CreateSite(Dir, "hr.local", "Hr", "DefaultAppPool");
            IIS7Plus.CreateWebSite("Alt");
            IIS7Plus.AddSiteBinding("Alt", "*", "8080", "", "http");
        }

        [Fact]
        public void A_site_is_found_by_name_host_header_or_port()
        {
            Assert.Equal("Hr", IIS7Plus.GetSiteNameByHostName("hr.local"));
            Assert.Equal("2", IIS7Plus.GetSiteIdByHostName("hr.local"));
            // Alt has no host header, so a name lookup falls back to the site's name; "alt" in
            // lower case finds it too.
            Assert.Equal("Alt", IIS7Plus.GetSiteNameByHostName("Alt"));
            Assert.Equal("3", IIS7Plus.GetSiteIdByHostName("alt"));
            Assert.Equal("Alt", IIS7Plus.GetSiteNameByHostNamePort(8080));
            // Port 80 gives Id 1 even though Hr also binds port 80.
            Assert.Equal("1", IIS7Plus.GetSiteIdByHostNamePort(80));
            // The host is taken from the URL, and the answer is the Id then the name.
            Assert.Equal(new[] { "2", "Hr" }, IIS7Plus.FindSiteIDAndNameByHostHeader("http://hr.local:80/ihrwebdn"));
        }

        [Fact]
        public void Nothing_found_gives_empty_text_or_null()
        {
            // A miss gives empty text from the string lookups but null from
            // FindSiteIDAndNameByHostHeader, including for an empty header.
            Assert.Equal("", IIS7Plus.GetSiteNameByHostName("nowhere.local"));
            Assert.Equal("", IIS7Plus.GetSiteIdByHostName("nowhere.local"));
            Assert.Equal("", IIS7Plus.GetSiteNameByHostNamePort(808));
            Assert.Equal("", IIS7Plus.GetSiteIdByHostNamePort(808));
            Assert.Null(IIS7Plus.FindSiteIDAndNameByHostHeader(""));
            Assert.Null(IIS7Plus.FindSiteIDAndNameByHostHeader("nowhere.local"));
        }
    }
}
