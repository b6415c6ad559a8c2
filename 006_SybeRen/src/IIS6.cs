using System.DirectoryServices;

namespace SybeRen
{
    /// <summary>
    /// IIS 6 metabase helpers, through ADSI.
    /// </summary>
    public class IIS6
    {
        /// <summary>
        /// Removes the virtual directory vdirName from the root of the site bound to hostname.
        /// </summary>
        public static void DeleteVirtualDirectory(string hostname, string vdirName)
        {
            string siteId = IIS7Plus.FindSiteIDAndNameByHostHeader(hostname)[0];
            using (DirectoryEntry root = new DirectoryEntry("IIS://localhost/W3SVC/" + siteId + "/Root"))
            {
                DirectoryEntry vdir = root.Children.Find(vdirName, "IIsWebVirtualDir");
                root.Children.Remove(vdir);
                root.CommitChanges();
            }
        }
    }
}
