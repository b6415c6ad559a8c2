// Stand-in for Windows' icacls.exe, which DirectoryPermission.SetAce starts by name ("icacls.exe", looked up on
// PATH). It takes the form SetAce sends, `"path" /C /grant "user":(OI)(CI)M /T`, grants the rights on this machine
// with chmod (Windows accounts have no match here, so group and others get them: F and M give rwX, RX gives rX,
// R gives r, W gives w), and prints what it processed as icacls does. /T takes in everything below the path.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

static class Program
{
    static int Main(string[] args)
    {
        string path = args[0].Replace('\\', '/');
        string grant = args[Array.FindIndex(args, a => a.Equals("/grant", StringComparison.OrdinalIgnoreCase)) + 1];
        string rights = Regex.Replace(grant.Substring(grant.LastIndexOf(':') + 1), @"\((OI|CI|IO|NP|I)\)", "").Trim('(', ')');
        string mode = rights == "F" || rights == "M" ? "rwX" : rights == "RX" ? "rX" : rights.ToLower();
        if (!File.Exists(path) && !Directory.Exists(path))
        {
            Console.Error.WriteLine(args[0] + ": The system cannot find the file specified.");
            Console.WriteLine("Successfully processed 0 files; Failed processing 1 files");
            return 2;
        }
        bool tree = args.Any(a => a.Equals("/T", StringComparison.OrdinalIgnoreCase)) && Directory.Exists(path);
        string[] items = new[] { path }.Concat(tree ? Directory.GetFileSystemEntries(path, "*", SearchOption.AllDirectories) : new string[0]).ToArray();
        int failed = 0;
        foreach (string item in items)
        {
            Process chmod = Process.Start(new ProcessStartInfo("chmod", "go+" + mode + " \"" + item + "\"") { UseShellExecute = false });
            chmod.WaitForExit();
            if (chmod.ExitCode == 0)
                Console.WriteLine("processed file: " + item);
            else
                failed++;
        }
        Console.WriteLine("Successfully processed {0} files; Failed processing {1} files", items.Length - failed, failed);
        return failed == 0 ? 0 : 1;
    }
}
