using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Text.RegularExpressions;
using Microsoft.Web.Administration;

namespace SybeRen
{
    public static class Util
    {
        /// <summary>
        /// Host part of a URL or host header: "http://hr.local:8080/ihrwebdn" and "hr.local:8080" give "hr.local".
        /// </summary>
        public static string GetHostName(string hostname)
        {
            int start = hostname.IndexOf("://");
            if (start > -1)
            {
                hostname = hostname.Substring(start + 3);
            }
            return hostname.Split('/', ':')[0];
        }

        /// <summary>
        /// Id and name of the site that answers http://localhost/: the first one bound to port 80 without a host
        /// header. Empty strings when there is none.
        /// </summary>
        public static Tuple<string, string> GetSiteNameAndId()
        {
            using (ServerManager serverManager = new ServerManager())
            {
                foreach (Site site in serverManager.Sites)
                {
                    foreach (Binding binding in site.Bindings)
                    {
                        if (binding.BindingInformation.EndsWith(":80:"))
                        {
                            return Tuple.Create(site.Id.ToString(), site.Name);
                        }
                    }
                }
            }
            return Tuple.Create("", "");
        }

        public static void RecyclePool(string poolName)
        {
            using (ServerManager serverManager = new ServerManager())
            {
                ApplicationPool pool = serverManager.ApplicationPools[poolName];
                if (pool != null)
                {
                    pool.Recycle();
                }
            }
        }

        /// <summary>
        /// Appends a line to the updater's log, SybeRen.log in the current folder; addTime puts the time before
        /// it as the lines of WriteContent(list) carry it.
        /// </summary>
        public static void WriteContent(string content, bool addTime)
        {
            WriteContent(new List<string> { (addTime ? DateTime.Now.ToString("MMMM dd, yyyy hh:mm:ss tt") + " " : "") + content });
        }

        public static void WriteContent(List<string> contentList)
        {
            File.AppendAllLines(Environment.CurrentDirectory + "\\SybeRen.log", contentList);
        }

        /// <summary>
        /// Grants the pools' account (NETWORK SERVICE, as CreateAppPool sets it) and IIS_IUSRS modify rights on
        /// folder and all below it again, as after new files were put there.
        /// </summary>
        public static void ReApplySecurity(string folder)
        {
            foreach (string user in new[] { "NETWORK SERVICE", "IIS_IUSRS" })
            {
                DirectoryPermission permission = new DirectoryPermission(folder, user, "M");
                if (!permission.SetAce())
                {
                    WriteContent(permission.ErrorMessage, true);
                }
            }
        }

        /// <summary>
        /// Extracts zipFile into destFolder, overwriting, keeping the entries whose file name matches fileFilter and
        /// whose folder matches directoryFilter (regular expressions; empty keeps all). Throws when it fails.
        /// </summary>
        public static void UnZipFolder(string zipFile, string destFolder, string fileFilter, string directoryFilter)
        {
            using (ZipArchive archive = ZipFile.OpenRead(zipFile))
            {
                foreach (ZipArchiveEntry entry in archive.Entries)
                {
                    if (!Regex.IsMatch(entry.Name, fileFilter) || !Regex.IsMatch(Path.GetDirectoryName(entry.FullName), directoryFilter))
                    {
                        continue;
                    }
                    string target = Path.Combine(destFolder, entry.FullName);
                    Directory.CreateDirectory(Path.GetDirectoryName(target));
                    if (entry.Name != "")
                    {
                        entry.ExtractToFile(target, true);
                    }
                }
            }
        }
    }
}
