/*
 * Provisions IIS through the ServerManager configuration API: it looks up, creates and changes
 * sites, bindings, applications, virtual directories and application pools, and also sets
 * directory permissions and local Windows users through System.IO and System.DirectoryServices.
 * Most methods open their own ServerManager, find or build configuration elements in memory, then
 * call CommitChanges once at the end, so nothing reaches the configuration until that call
 * succeeds. Lookups by host name or port walk every site's bindings in enumeration order and stop
 * at the first hit. Many methods catch any failure and rethrow a new Exception with the same
 * message and the original as InnerException. AddApplication resolves its site through
 * FindSiteIDAndNameByHostHeader, and ChangeAppPoolRuntime falls back to CreateAppPool when it
 * finds no application.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Web.Administration;
using System.IO;
using System.Security.AccessControl;
using System.DirectoryServices;

namespace SybeRen
{
    /// <summary>
    /// Holds only static methods and no fields, so no state is shared between calls; each call
    /// reads the current configuration anew.
    /// </summary>
    public class IIS7Plus
    {


        /// <summary>
        /// Matches applications whose path ends with "/" plus poolname, case-insensitively, and
        /// reconfigures the pool each one runs in rather than a pool named poolname. With a poolname
        /// of "hr", "/hr" matches and "/myhr" does not. When no application matches, a pool named
        /// poolname is created instead, using CreateAppPool's own settings, so the version argument
        /// is not applied on that path.
        /// </summary>
        public static void ChangeAppPoolRuntime(string poolname, string version)
        {
            ServerManager manager = new ServerManager();
            ApplicationPoolCollection pools = manager.ApplicationPools;

            // Set once any application matches; it chooses between committing the pool edits and
            // creating a new pool.
            bool blnApp = false;

            foreach (Site site in manager.Sites)
            {
                foreach (Application application in site.Applications)
                {
                    // An empty poolname turns the test into EndsWith("/"), which the root
                    // application "/" of every site passes.
                    if (application.Path.ToUpper().EndsWith("/" + poolname.ToUpper()))
                    {
                        // Each setting indexes the pools collection by name, so all four edits land
                        // on the same pools object for this application.
                        pools[application.ApplicationPoolName].Enable32BitAppOnWin64 = true;
                        // The version string is stored exactly as given, for example "v4.0"; it is
                        // not checked here.
                        pools[application.ApplicationPoolName].ManagedRuntimeVersion = version;
                        pools[application.ApplicationPoolName].ProcessModel.IdentityType = ProcessModelIdentityType.NetworkService;
                        pools[application.ApplicationPoolName].ManagedPipelineMode = ManagedPipelineMode.Classic;
                        // Matches across several sites are all handled, and a pool shared by two
                        // matching applications is simply given the same four values twice.
                        blnApp = true;
                    }
                }
            }

            if (blnApp)
            {
                // One commit writes the pool edits from every matching application together.
                manager.CommitChanges();
            }
            else
            {
                CreateAppPool(poolname);
            }
        }

        /// <summary>
        /// Returns the first site with any binding on the port, the field before the host header in
        /// the binding text. Returns an empty string when nothing matches.
        /// </summary>
        public static string GetSiteNameByHostNamePort(int port)
        {
            using (ServerManager serverManager = new ServerManager())
            {
                foreach (Site site in serverManager.Sites)
                {
                    foreach (Binding binding in site.Bindings)
                    {
                        // Counting from the end keeps the port in place whatever the address
                        // holds: "*:8080:" splits to "*", "8080", "", reversed to "", "8080", "*",
                        // so element 1 is "8080", and an address that itself contains colons only
                        // adds parts at the front. Text with fewer than two parts gives null,
                        // which never equals the port string.
                        if (Enumerable.Reverse(binding.BindingInformation.Split(':')).ElementAtOrDefault(1) == port.ToString())
                        {
                            return site.Name.ToString();
                        }
                    }
                }
            }

            return "";
        }

        /// <summary>
        /// Searches in two stages: a site-name lookup first, and if that yields nothing, the first
        /// site whose binding text contains hostname. Returns an empty string when both stages
        /// fail.
        /// </summary>
        public static string GetSiteNameByHostName(string hostname)
        {
            using (ServerManager serverManager = new ServerManager())
            {
                string strSiteName = "";

                // The case-insensitive containment test only decides whether the indexer is tried,
                // and the indexer is then given hostname itself, so a site whose name only
                // contains hostname is not returned by this stage.
                if (serverManager.Sites.Where(s => s.Name.ToLower().Contains(hostname.ToLower())).Count() > 0)
                {
                    Site matchedSite = serverManager.Sites[hostname];
                    if (matchedSite != null)
                    {
                        strSiteName = matchedSite.Name.ToString();
                    }
                }

                // Reached when no site was found by name, including when the containment test
                // passed but the indexer gave null.
                if (string.IsNullOrWhiteSpace(strSiteName))
                {
                        foreach (Site site in serverManager.Sites)
                        {
                            foreach (Binding binding in site.Bindings)
                            {
                                // Matches hostname anywhere in the binding's string form, ignoring
                                // case, so a short name such as "shop" also hits a binding for
                                // "myshop.local"; the first such site in enumeration order is
                                // returned.
                                if (binding.ToString().ToLower().IndexOf(hostname.ToLower()) > -1)
                                {
                                    return site.Name.ToString();
                                }
                            }
                        }
                }

                return strSiteName;
            }
        }

        /// <summary>
        /// Runs the same two-stage search as GetSiteNameByHostName but returns the site's numeric
        /// Id as text, or an empty string when neither stage finds a site.
        /// </summary>
        public static string GetSiteIdByHostName(string hostname)
        {
            using (ServerManager serverManager = new ServerManager())
            {
                string strSiteId = "";

                if (serverManager.Sites.Where(s => s.Name.ToLower().Contains(hostname.ToLower())).Count() > 0)
                {
                    Site matchedSite = serverManager.Sites[hostname];
                    if (matchedSite != null)
                    {
                        strSiteId = matchedSite.Id.ToString();
                    }
                }

                if (string.IsNullOrWhiteSpace(strSiteId))
                {
                    foreach (Site site in serverManager.Sites)
                    {
                        foreach (Binding binding in site.Bindings)
                        {
                            // As in the name lookup, containment rather than equality decides, and
                            // the first matching site wins.
                            if (binding.ToString().ToLower().IndexOf(hostname.ToLower()) > -1)
                            {
                                return site.Id.ToString();
                            }
                        }
                    }
                }

                return strSiteId;
            }
        }

        /// <summary>
        /// Same port match as GetSiteNameByHostNamePort; returns the Id of the first site found, or
        /// an empty string.
        /// </summary>
        public static string GetSiteIdByHostNamePort(int port)
        {
           using (ServerManager serverManager = new ServerManager())
            {
                foreach (Site site in serverManager.Sites)
                {
                    foreach (Binding binding in site.Bindings)
                    {
                        if (Enumerable.Reverse(binding.BindingInformation.Split(':')).ElementAtOrDefault(1) == port.ToString())
                        {
                            return site.Id.ToString();
                        }
                    }
                }
            }

            return "";
        }

        /// <summary>
        /// Compares each site name with strWebsitename after lower-casing both, so "Default Web
        /// Site" and "default web site" match; with no sites at all the result is false.
        /// </summary>
        public static bool IsWebsiteExists(string strWebsitename)
        {
            bool blnReturn = false;

            using (ServerManager serverManager = new ServerManager())
            {
                foreach (Site site in serverManager.Sites)
                {
                    if (site.Name.ToLower() == strWebsitename.ToLower())
                    {
                        blnReturn = true;
                        break;
                    }
                    else
                    {
                        blnReturn = false;
                    }
                }
            }

            return blnReturn;
        }

        /// <summary>
        /// Builds an http binding on port 80 from stripaddress and strhostname: an address "*" and
        /// host "shop.local" give "*:80:shop.local".
        /// </summary>
        public static void CreateSite(string sitepath, string strhostname, string strWebsitename, string strApplicationPool, string stripaddress ="127.0.0.1")
        {
            try
            {
                using (ServerManager serverManager = new ServerManager())
                {
                    string strBinding = stripaddress + ":80:" + strhostname;
                    // When a site of that name already exists, compared case-insensitively,
                    // nothing is changed or committed, and the existing site keeps its own
                    // binding, path and pool. IsWebsiteExists opens a separate ServerManager for
                    // this check.
                    if (!IsWebsiteExists(strWebsitename))
                    {
                        Site newSite = serverManager.Sites.Add(strWebsitename.ToString(), "http", strBinding, sitepath);
                        // ApplicationDefaults sets the pool that the site's applications use when
                        // they name none themselves, including the root application created by
                        // Sites.Add.
                        newSite.ApplicationDefaults.ApplicationPoolName = strApplicationPool;
                        serverManager.CommitChanges();
                    }
                }
            }
            catch (Exception ex)
            {
                // The rethrown exception keeps the message and carries the original as
                // InnerException, while its own stack trace starts here.
                throw new Exception(ex.Message, ex);
            }
        }


        /// <summary>
        /// Add user rights to a directory.
        /// </summary>
        /// <param name="directoryPath">Physical path</param>
        /// <param name="userAccount">user@domain or domain\\user</param>
        /// <param name="rights">FileSystemRights</param>
        /// <param name="inheritanceFlags">InheritanceFlags</param>
        /// <param name="propagationFlags">PropagationFlags</param>
        /// <param name="controlType">AccessControlType</param>
        /// <returns>true if success</returns>
        public static bool AddDirectorySecurity(string directoryPath,
                                                 string userAccount,
                                                 FileSystemRights rights,
                                                 InheritanceFlags inheritanceFlags,
                                                 PropagationFlags propagationFlags,
                                                 AccessControlType controlType)
        {
            try
            {
                DirectoryInfo dInfo = new DirectoryInfo(directoryPath);
                DirectorySecurity dSecurity = dInfo.GetAccessControl();
                // AddAccessRule merges the new rule into the ACL that was read from the directory
                // rather than replacing it, so existing entries stay.
                dSecurity.AddAccessRule(new FileSystemAccessRule(userAccount,
                                                                    rights,
                                                                    inheritanceFlags,
                                                                    propagationFlags,
                                                                    controlType));
                // Nothing changes on disk until SetAccessControl writes the modified descriptor
                // back to the directory.
                dInfo.SetAccessControl(dSecurity);
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
            // True is the only value returned; every failure reaches the caller as an exception
            // instead.
            return true;
        }


        /// <summary>
        /// Create a new application pool
        /// </summary>
        /// <param name="applicationPoolName">name application pool name</param>
        /// <param name="identityType">process model identity type</param>
        /// <param name="applicationPoolIdentity">Application Pool identity account</param>
        /// <param name="password">Application Pool identity account password</param>
        /// <param name="managedRuntimeVersion">Name of Managed runtime version. Use null or empty to choose No Managed Code.</param>
        /// <returns>true if success</returns>
        public static bool CreateApplicationPool(string applicationPoolName,
                                                    ProcessModelIdentityType identityType,
                                                    string applicationPoolIdentity,
                                                    string password,
                                                    string managedRuntimeVersion)
        {
            try
            {
                // Only the SpecificUser branch checks its arguments, and it is also the only
                // branch that stores a user name and password on the pool.
                if (identityType == ProcessModelIdentityType.SpecificUser)
                {
                    if (String.IsNullOrEmpty(applicationPoolName))
                    {
                        throw new ArgumentNullException("applicationPoolName",
                                                        "CreateApplicationPool: applicationPoolName is null or empty.");
                    }
                    if (String.IsNullOrEmpty(applicationPoolIdentity))
                    {
                        throw new ArgumentNullException("applicationPoolIdentity",
                                                        "CreateApplicationPool: applicationPoolIdentity is null or empty.");
                    }
                    if (String.IsNullOrEmpty(password))
                    {
                        throw new ArgumentNullException("password",
                                                        "CreateApplicationPool: password is null or empty.");
                    }
                }
                using (ServerManager serverManager = new ServerManager())
                {
                    // Add is called without first looking the name up, unlike CreateAppPool, which
                    // reuses a pool that already exists.
                    ApplicationPool apc = serverManager.ApplicationPools.Add(applicationPoolName);
                    if (identityType == ProcessModelIdentityType.SpecificUser)
                    {
                        apc.ProcessModel.IdentityType = ProcessModelIdentityType.SpecificUser;
                        apc.ProcessModel.UserName = applicationPoolIdentity;
                        apc.ProcessModel.Password = password;
                    }
                    else
                    {
                        apc.ProcessModel.IdentityType = identityType;
                    }
                    apc.ManagedRuntimeVersion = managedRuntimeVersion ?? "";
                    // Whatever the identity, every pool made here starts automatically, allows
                    // 32-bit applications on 64-bit Windows and runs in Classic pipeline mode.
                    apc.AutoStart = true;
                    apc.Enable32BitAppOnWin64 = true;
                    apc.ManagedPipelineMode = ManagedPipelineMode.Classic;
                    serverManager.CommitChanges();
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
            return true;
        }

        /// <summary>
        /// Create new web site
        /// </summary>
        /// <param name="siteName">unique name</param>
        /// <returns>true if success</returns>
        public static bool CreateWebSite(string siteName)
        {
            try
            {
                if (String.IsNullOrEmpty(siteName))
                {
                    throw new ArgumentNullException("siteName",
                                                    "CreateWebSite: siteName is null or empty.");
                }
                using (ServerManager serverManager = new ServerManager())
                {
                    // The site gets only a name attribute: no binding, application or physical
                    // path is set, so those have to be added afterwards, for example with
                    // AddSiteBinding.
                    Site site = serverManager.Sites.CreateElement();
                    site.SetAttributeValue("name", siteName);
                    serverManager.Sites.Add(site);
                    serverManager.CommitChanges();
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
            return true;
        }

        /// <summary>
        /// Adds one binding to an existing site after refusing an exact duplicate; the binding text
        /// joins ipAddress, tcpPort and hostHeader with colons, so "*", "8080" and "" give
        /// "*:8080:".
        /// </summary>
        public static bool AddSiteBinding(string siteName,
                                    string ipAddress,
                                    string tcpPort,
                                    string hostHeader,
                                    string protocol)
        {
            try
            {
                if (String.IsNullOrEmpty(siteName))
                {
                    throw new ArgumentNullException("siteName",
                                                    "AddSiteBinding: siteName is null or empty.");
                }
                using (ServerManager sman = new ServerManager())
                {
                    Site site = sman.Sites[siteName];
                    string bindingInformation = ipAddress + ":" + tcpPort + ":" + hostHeader;
                    if (site != null)
                    {
                        foreach (Binding b in site.Bindings)
                        {
                            // The duplicate test is an ordinal, case-sensitive comparison of both
                            // strings, so "HTTP" against "http", or "Shop.local" against
                            // "shop.local", counts as a different binding.
                            if (b.Protocol == protocol &&
                                b.BindingInformation == bindingInformation)
                            {
                                throw new Exception("A binding with the same ip, port and host header already exists.");
                            }
                        }
                        Binding newBinding = site.Bindings.CreateElement();
                        newBinding.Protocol = protocol;
                        newBinding.BindingInformation = bindingInformation;
                        site.Bindings.Add(newBinding);
                        sman.CommitChanges();
                        return true;
                    }
                    else
                    {
                        throw new Exception("Site: " + siteName + " does not exist.");
                    }
                }
            }
            catch (Exception ex)
            {
                // The duplicate and missing-site exceptions thrown inside the try land here too,
                // so callers receive them as the InnerException of a plain Exception.
                throw new Exception(ex.Message, ex);
            }
        }

        /// <summary>
        /// Takes a host name instead of a site name, resolves the site from it, then either updates
        /// the application at applicationPath or creates it, adding a virtual directory in both
        /// cases under one commit. The pool must already exist; it is never created here.
        /// </summary>
        public static bool AddApplication(string hostname, string applicationPath, string applicationPool, string virtualDirectoryPath, string physicalPath, string userName="", string password = "")
        {
            try
            {
                hostname = Util.GetHostName(hostname);
               // Element 1 of the returned pair is the site name and element 0 its Id. The lookup
               // returns null for an empty host or when no binding contains it, and indexing that
               // null throws NullReferenceException, which the catch below rewraps.
               string siteName = FindSiteIDAndNameByHostHeader(hostname)[1];
               

                if (String.IsNullOrEmpty(siteName))
                {
                    throw new ArgumentNullException("siteName",
                                                    "AddApplication: siteName is null or empty.");
                }
                if (String.IsNullOrEmpty(applicationPath))
                {
                    throw new ArgumentNullException("applicationPath",
                                                    "AddApplication: application path is null or empty.");
                }
                if (String.IsNullOrEmpty(physicalPath))
                {
                    throw new ArgumentNullException("PhysicalPath",
                                                    "AddApplication: Invalid physical path.");
                }
                if(string.IsNullOrEmpty(applicationPool))
                {
                    throw new ArgumentNullException("ApplicationPool",
                                                    "AddApplication: application pool namespace is Nullable or empty.");
                }

                using (ServerManager serverManager = new ServerManager())
                {
                    // The pool is checked before the site, so a missing pool fails even when the
                    // site exists.
                    ApplicationPool ap = serverManager.ApplicationPools[applicationPool];
                    if(ap == null)
                    {
                        throw new Exception("Application Pool: " + applicationPool + " does not exist.");
                    }
                    
                    Site site = serverManager.Sites[siteName];
                    if (site != null)
                    {
                        // Applications are found by their path within the site, for example
                        // "/shop".
                        Application app = site.Applications[applicationPath];
                        if (app != null)
                        {
                            // Existing application: its path and pool are reassigned, then a new
                            // virtual directory element is added to it.
                            app.Path = applicationPath;
                            app.ApplicationPoolName = applicationPool;
                            VirtualDirectory vdirDefault = null;
                           vdirDefault = app.VirtualDirectories[virtualDirectoryPath];
                            if(vdirDefault == null)
                            {
                                vdirDefault = app.VirtualDirectories.CreateElement();
                            }
                            else
                            {
                                // delete vdir and try again.
                                IIS6.DeleteVirtualDirectory(hostname, applicationPool);
                                // Both branches end with a freshly created element; the one the
                                // lookup returned is not reused.
                                vdirDefault = app.VirtualDirectories.CreateElement();
                            }

                            vdirDefault.Path = virtualDirectoryPath;
                            vdirDefault.PhysicalPath = physicalPath;
                            // Credentials are optional but belong together: a user name without a
                            // password throws before anything is committed.
                            if (!String.IsNullOrEmpty(userName))
                            {
                                if (String.IsNullOrEmpty(password))
                                {
                                    throw new Exception("Invalid Virtual Directory User Account Password.");
                                }
                                vdirDefault.UserName = userName;
                                vdirDefault.Password = password;
                            }
                            app.VirtualDirectories.Add(vdirDefault);
                            serverManager.CommitChanges();
                            
                            return true;
                        }
                        else
                        {
                            // No application at that path: a new one is built, its virtual
                            // directory is attached, and only then is the application added to the
                            // site, all written by the same commit.
                            app = site.Applications.CreateElement();
                            app.Path = applicationPath;
                            app.ApplicationPoolName = applicationPool;
                            VirtualDirectory vdirDefault = app.VirtualDirectories.CreateElement();
                            vdirDefault.Path = virtualDirectoryPath;
                            vdirDefault.PhysicalPath = physicalPath;
                            if (!String.IsNullOrEmpty(userName))
                            {
                                if (String.IsNullOrEmpty(password))
                                {
                                    throw new Exception("Invalid Virtual Directory User Account Password.");
                                }
                                vdirDefault.UserName = userName;
                                vdirDefault.Password = password;
                            }
                            app.VirtualDirectories.Add(vdirDefault);
                            site.Applications.Add(app);
                            serverManager.CommitChanges();
                         
                            return true;
                        }
                    }
                    else
                    {
                        throw new Exception("Site: " + siteName + " does not exist.");
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }

        /// <summary>
        /// Returns the first element whose tag name equals elementTagName, ignoring case, and whose
        /// attributes match every name and value pair in keyValues, or null when none does.
        /// keyValues alternates names and expected values, for example "path", "/",
        /// "applicationPool", "Default"; with no pairs, any element carrying the tag matches.
        /// </summary>
        private static ConfigurationElement FindElement(ConfigurationElementCollection collection,  
    string elementTagName,  
   params string[] keyValues)  
{  
    foreach (ConfigurationElement element in collection)  
    {  
        if (String.Equals(element.ElementTagName, elementTagName,  
          StringComparison.OrdinalIgnoreCase))  
        {  
            bool matches = true;  
  
            // Steps two at a time, so an odd-length keyValues makes keyValues[i + 1] run past the
            // end and throw IndexOutOfRangeException.
            for (int i = 0; i < keyValues.Length; i += 2)  
            {  
                object o = element.GetAttributeValue(keyValues[i]);  
                // When GetAttributeValue yields null, value stays null, and String.Equals treats
                // two nulls as equal, so it matches only a null expected value.
                string value = null;  
                   
                if (o != null)  
                {  
                    value = o.ToString();  
                }  
                   
                // Values are compared as text with OrdinalIgnoreCase, so a numeric attribute such
                // as 8080 matches the expected string "8080".
                if (!String.Equals(value, keyValues[i + 1],   
                    StringComparison.OrdinalIgnoreCase))  
                {  
                    matches = false;  
                    break;  
                }  
            }  
            if (matches)  
            {  
                return element;  
            }  
        }  
    }  
    return null;  
}
        /// <summary>
        /// Returns a two-element array holding the site Id as text and then the site name, for the
        /// first site with a binding whose information contains hostname, ignoring case. Returns
        /// null for a null or empty hostname and when nothing matches.
        /// </summary>
        public static string[] FindSiteIDAndNameByHostHeader(string hostname)
        {

            if (string.IsNullOrEmpty(hostname))
            {
                return null;
            }

            hostname = hostname.Replace("http://", "");
            hostname = Util.GetHostName(hostname);

            using (ServerManager serverManager = new ServerManager())
            {
                foreach (Site site in serverManager.Sites)
                {
                    foreach (Binding bind in site.Bindings)
                    {
                        // Containment rather than equality: "shop" matches a binding
                        // "*:80:myshop.local", and since the whole binding text is searched, a
                        // value such as "80" matches the port field too.
                        if (bind.BindingInformation.ToLower().IndexOf(hostname.ToLower()) > -1)
                        {
                            return new string[] { site.Id.ToString(), site.Name };
                        }
                    }
                }

                return null;
            }
        }



        public static int GetWebSiteId(string serverName, string websiteName)
        {
            int siteId = -1;

            var folderRoot = new DirectoryEntry(string.Format("IIS://{0}/w3svc", serverName));
            foreach (DirectoryEntry r in folderRoot.Children)
            {
                // Entries without a ServerComment value are skipped before any comparison.
                if (r.Properties["ServerComment"] != null && r.Properties["ServerComment"].Value != null)
                {
                    // With ignoreCase false, String.Compare matches case-sensitively, so "Shop"
                    // and "shop" are different sites here, unlike IsWebsiteExists.
                    if (string.Compare(r.Properties["ServerComment"].Value.ToString(), websiteName, false) == 0)
                    {
                        // int.Parse needs the matched entry's Name to be numeric; a non-numeric
                        // name throws FormatException, and this method does not catch it.
                        siteId = int.Parse(r.Name);
                        break;
                    }
                }
            }
            return siteId;
        }


        /// <summary>
        /// Add virtual directory to a site and application
        /// </summary>
        /// <param name="siteName">site name</param>
        /// <param name="application">application name</param>
        /// <param name="virtualDirectoryPath">virtual directory path</param>
        /// <param name="physicalPath">physical path</param>
        /// <param name="userName">username (optional)</param>
        /// <param name="password">password (optional)</param>
        /// <returns>true if success</returns>
        public static bool AddVirtualDirectory(string siteName,
                                                string application,
                                                string virtualDirectoryPath,
                                                string physicalPath,
                                                string userName,
                                                string password)
        {
            try
            {
                if (String.IsNullOrEmpty(siteName))
                {
                    throw new ArgumentNullException("siteName",
                                                    "AddVirtualDirectory: siteName is null or empty.");
                }
                if (String.IsNullOrEmpty(application))
                {
                    throw new ArgumentNullException("application",
                                                    "AddVirtualDirectory: application is null or empty.");
                }
                if (String.IsNullOrEmpty(virtualDirectoryPath))
                {
                    throw new ArgumentNullException("virtualDirectoryPath",
                                                    "AddVirtualDirectory: virtualDirectoryPath is null or empty.");
                }
                if (String.IsNullOrEmpty(physicalPath))
                {
                    throw new ArgumentNullException("physicalPath",
                                                    "AddVirtualDirectory: physicalPath is null or empty.");
                }

                using (ServerManager serverManager = new ServerManager())
                {
                    Site site = serverManager.Sites[siteName];
                    if (site != null)
                    {
                        Application app=null;
                        // An exception from the lookup is swallowed and treated as a missing
                        // application, which is then created below.
                        try
                        {
                         app= site.Applications["/" + application];
                        }
                        catch
                        {
                        }
                        if (app == null)
                        {
                            // application is given without a leading slash. A newly created
                            // application takes physicalPath as its root directory too.
                            site.Applications.Add("/" + application, physicalPath);
                            app = site.Applications["/"+application];
                        }
                        // This check can fail only if the application is still not found right
                        // after being added.
                        if (app != null)
                        {
                            // Unlike AddApplication, an existing virtual directory at the same
                            // path is refused rather than replaced.
                            VirtualDirectory vd = app.VirtualDirectories[virtualDirectoryPath];
                            if (vd != null)
                            {

                                throw new Exception("Virtual Directory: " + virtualDirectoryPath + " already exists.");


                            }
                            vd = app.VirtualDirectories.CreateElement();
                            vd.Path = virtualDirectoryPath;
                            vd.PhysicalPath = physicalPath;
                            if (!String.IsNullOrEmpty(userName))
                            {
                                if (String.IsNullOrEmpty(password))
                                {
                                    throw new Exception("Invalid Virtual Directory User Account Password.");
                                }
                                vd.UserName = userName;
                                vd.Password = password;
                            }
                            app.VirtualDirectories.Add(vd);
                            // A newly created application and the new virtual directory share this
                            // single commit, so a duplicate or password error thrown earlier
                            // leaves both unwritten.
                            serverManager.CommitChanges();
                            return true;
                        }
                        else
                        {
                            throw new Exception("Application: " + application + " does not exist.");
                        }
                    }
                    else
                    {
                        throw new Exception("Site: " + siteName + " does not exist.");
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
        }

        /// <summary>
        /// Removal is gated on IsWebsiteExists, which compares names case-insensitively through its
        /// own ServerManager; when it finds nothing, no change is made and nothing is committed.
        /// </summary>
        public static void RemoveIISWebsite(string sitename)
        {
            ServerManager manager = new ServerManager();
            Site site = manager.Sites[sitename];

            if (IsWebsiteExists(sitename))
            {
                manager.Sites.Remove(site);
                manager.CommitChanges();
            }
        }



        /// <summary>
        /// Create a new ftp site
        /// </summary>
        /// <param name="applicationPoolName">application pool name</param>
        /// <param name="siteName">site name</param>
        /// <param name="domainName">domain name</param>
        /// <param name="userName">username</param>
        /// <param name="password">password</param>
        /// <param name="contentPath">path on file system</param>
        /// <param name="ipAddress">IP Address of server</param>
        /// <param name="tcpPort">TCP port for server</param>
        /// <param name="hostHeader">Host header for IIS binding</param>
        /// <returns>true if success</returns>
        public static bool CreateFtpSite(string applicationPoolName,
                                            string siteName,
                                            string domainName,
                                            string userName,
                                            string password,
                                            string contentPath,
                                            string ipAddress,
                                            string tcpPort,
                                            string hostHeader)
        {
            try
            {
                using (ServerManager serverManager = new ServerManager())
                {
                    // A pool that already exists under that name is reused with its own identity;
                    // only a newly added pool gets the SpecificUser account built from domainName
                    // and userName.
                    ApplicationPool applicationPool = serverManager.ApplicationPools[applicationPoolName];
                    if (applicationPool == null)
                    {
                        applicationPool = serverManager.ApplicationPools.Add(applicationPoolName);
                        applicationPool.ProcessModel.IdentityType = ProcessModelIdentityType.SpecificUser;
                        applicationPool.ProcessModel.UserName = domainName + @"\" + userName;
                        applicationPool.ProcessModel.Password = password;
                    }
                    if (applicationPool == null)
                    {
                        throw new Exception("Invalid Application Pool.");
                    }
                    // The pool added above is still held only in memory, so when this check
                    // throws, the new pool is never saved either.
                    if (serverManager.Sites[siteName] != null)
                    {
                        throw new Exception("Site already exists.");
                    }
                    // The site is built through attribute names: a root application at "/" in the
                    // given pool, holding a root virtual directory at contentPath, plus one ftp
                    // binding whose text joins ipAddress, tcpPort and hostHeader with colons.
                    Site site = serverManager.Sites.CreateElement();
                    site.SetAttributeValue("name", siteName);
                    site.ServerAutoStart = true;
                    serverManager.Sites.Add(site);
                    Application app = site.Applications.CreateElement();
                    app.SetAttributeValue("path", "/");
                    app.SetAttributeValue("applicationPool", applicationPoolName);
                    site.Applications.Add(app);
                    VirtualDirectory vdir = app.VirtualDirectories.CreateElement();
                    vdir.SetAttributeValue("path", "/");
                    vdir.SetAttributeValue("physicalPath", contentPath);
                    app.VirtualDirectories.Add(vdir);
                    Binding b = site.Bindings.CreateElement();
                    b.SetAttributeValue("protocol", "ftp");
                    b.SetAttributeValue("bindingInformation", ipAddress + ":" + tcpPort + ":" + hostHeader);
                    site.Bindings.Add(b);
                    serverManager.CommitChanges();
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
            return true;
        }

        /// <summary>
        /// Create local user account
        /// </summary>
        /// <param name="userName">username</param>
        /// <param name="password">password</param>
        /// <returns>true if success</returns>
        public static bool CreateLocalUserAccount(string userName, string password)
        {
            try
            {
                if (String.IsNullOrEmpty(userName))
                {
                    throw new ArgumentNullException("userName",
                                                    "Invalid User Name.");
                }
                if (String.IsNullOrEmpty(password))
                {
                    throw new ArgumentNullException("password",
                                                    "Invalid Password.");
                }
                // Binds to the local machine's account store through the WinNT ADSI provider,
                // named by Environment.MachineName.
                DirectoryEntry localDirectory = new DirectoryEntry("WinNT://" + Environment.MachineName + ",computer");
                bool found = false;
                // Children.Find throws when no such user exists, so the catch is how absence is
                // detected; an account that already exists is left as it is, password included.
                try
                {
                    if (localDirectory.Children.Find(userName, "user") != null)
                        found = true;
                }
                catch
                {
                    found = false;
                }
                if (!found)
                {
                    DirectoryEntry userEntry = localDirectory.Children.Add(userName, "user");
                    // The password and description are applied to the new entry through ADSI
                    // method calls, and CommitChanges then writes the account before the entry is
                    // closed.
                    userEntry.Invoke("SetPassword", new object[] { password });
                    userEntry.Invoke("Put", new object[] { "Description", "Application Pool User Account" });
                    userEntry.CommitChanges();
                    userEntry.Close();
                }
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message, ex);
            }
            return true;
        }
        /// <summary>
        /// Creates sitepath on disk if it is missing, then sets the application at "/" plus pool in
        /// the named site to run in the pool of the same name; sitepath is used only for the
        /// directory. A missing site or application makes the indexer chain throw
        /// NullReferenceException, which is not caught here.
        /// </summary>
        public static void AssignSiteToPool(string sitepath, string sitename, string pool)
        {
            if (!System.IO.Directory.Exists(sitepath))
            {
                System.IO.Directory.CreateDirectory(sitepath);
            }

            using (ServerManager manager = new ServerManager())
            {
                manager.Sites[sitename].Applications["/" + pool].ApplicationPoolName = pool;
                manager.CommitChanges();
            }
        }
        /// <summary>
        /// Removes the application whose path is "/" plus pool from the named site, so pool serves
        /// as the application's name here; the application pool itself is left in place.
        /// </summary>
        public static void DeleteApp(string siteName, string pool)
        {
            using (ServerManager manager = new ServerManager())
            {
                Application appDef = manager.Sites[siteName].Applications["/" + pool];
                manager.Sites[siteName].Applications.Remove(appDef);
                manager.CommitChanges();
            }      
        }
        /// <summary>
        /// Creates the pool when it is missing and in either case sets runtime "v4.0", the
        /// NetworkService identity and Classic pipeline mode, or Integrated when integrated is
        /// true; calling it on an existing pool reapplies these settings.
        /// </summary>
        public static void CreateAppPool(string pool, bool integrated = false)
        {
            using (ServerManager manager = new ServerManager())
            {
                ApplicationPool appPool = null;
                // A failing lookup is treated the same as a missing pool.
                try
                {
                    appPool = manager.ApplicationPools[pool];
                }
                catch { }

                if(appPool==null)
                {
                    manager.ApplicationPools.Add(pool);
                    // The pool is read back by name after Add, so the later settings go to the
                    // element held in the collection.
                    appPool = manager.ApplicationPools[pool];
                }
                appPool.ManagedRuntimeVersion = "v4.0";
                if (integrated == false)
                {
                    appPool.ManagedPipelineMode = ManagedPipelineMode.Classic;
                }
                else
                {
                    appPool.ManagedPipelineMode = ManagedPipelineMode.Integrated;
                }
               appPool.ProcessModel.IdentityType = ProcessModelIdentityType.NetworkService;

                manager.CommitChanges();

            }
        }
    }
}
