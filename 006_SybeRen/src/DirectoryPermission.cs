/*
 * Grants a user rights on a directory by running icacls as a hidden child process built from the
 * public fields. SetAce returns false and appends to ErrorMessage, which builds up across calls,
 * when the path is empty or icacls fails.
 */
using System;
using System.IO;
using System.Diagnostics;
using System.Xml.Serialization;

namespace SybeRen
{
    public class DirectoryPermission
    {
        public bool OverrideExistingRights;
        public string Pathname = "";
        public string Username = "";
        public string UserRights = "R";
        public bool InheritSubDirectories = true;

        /// <summary>
        /// Excluded from XML serialization.
        /// </summary>
        [XmlIgnore]
        public string ErrorMessage = "";

        public DirectoryPermission()
        {
        }

        public DirectoryPermission(string Path, 
            string Username, 
            string UserRights)
        {
            Pathname = Path;
            this.Username = Username;
            this.UserRights = UserRights;
        }

        public bool SetAce()
        {
            if (Pathname == null || Pathname == "")
            {
                ErrorMessage += "Path cannot be empty.";
                return false;
            }

            // With Pathname C:\data, Username bob, rights R and inheritance on, this yields
            // "C:\data" /C /grant "bob":(OI)(CI)R /T; quotes are stripped from the name so it
            // cannot close its quoted argument early.
            string Parameters = "\"" +
                Path.GetFullPath(Pathname) +
                "\" /C /grant \"" +
                (Username ?? "").Replace("\"", "") + "\":";

            // Grant the rights on the directory, and on its subdirectories when they inherit
            Parameters += (InheritSubDirectories ? "(OI)(CI)" : "") + UserRights;

            if (InheritSubDirectories) Parameters += " /T";

            Process p = new Process();
            p.StartInfo.FileName = "icacls.exe";
            p.StartInfo.Arguments = Parameters;
            p.StartInfo.RedirectStandardOutput = true;
            p.StartInfo.UseShellExecute = false;
            p.StartInfo.WindowStyle = ProcessWindowStyle.Minimized;
            p.StartInfo.CreateNoWindow = true;

            p.Start();

            // Output is read to the end before waiting, so a full output pipe cannot stall icacls.
            string StdOut = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            if (StdOut == null || StdOut == "" || p.ExitCode != 0)
            {
                ErrorMessage += "Unable to set permissions on " + Pathname + 
                    " for " + Username;
                return false;
            }

            return true;

        }

    }
}
