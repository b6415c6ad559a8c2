using System;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Threading;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SybeRen.Tests
{
    /// <summary>
    /// Each test gets a fresh IIS (the stand-in's applicationHost.config in a new folder, which is also the current
    /// folder, as the updater's own folder), and finds the icacls stand-in on PATH.
    /// </summary>
    public abstract class Fixture : IDisposable
    {
        protected readonly string Dir = Path.Combine(Path.GetTempPath(), "syberen-tests", Guid.NewGuid().ToString("N"));

        static Fixture()
        {
            Environment.SetEnvironmentVariable("PATH", Path.GetDirectoryName(typeof(Fixture).Assembly.Location) + Path.PathSeparator + Environment.GetEnvironmentVariable("PATH"));
            // Prerequisits reads BaseURL (App.config) once; read it before a test makes this domain a web site's,
            // whose settings come from the site's web.config.
            RuntimeHelpers.RunClassConstructor(typeof(Prerequisits).TypeHandle);
        }

        protected Fixture()
        {
            Directory.CreateDirectory(Dir);
            Environment.CurrentDirectory = Dir;
            Environment.SetEnvironmentVariable("IIS_APPLICATIONHOST_CONFIG", Path.Combine(Dir, "applicationHost.config"));
        }

        public void Dispose()
        {
            Environment.CurrentDirectory = Path.GetTempPath();
            Directory.Delete(Dir, true);
        }

        /// <summary>A zip of the test site: index.html and bin/TestApp.dll.</summary>
        protected static byte[] TestAppZip()
        {
            using (MemoryStream stream = new MemoryStream())
            {
                using (ZipArchive zip = new ZipArchive(stream, ZipArchiveMode.Create))
                {
                    foreach (string name in new[] { "index.html", "bin/TestApp.dll" })
                        using (StreamWriter writer = new StreamWriter(zip.CreateEntry(name).Open()))
                            writer.Write(name);
                }
                return stream.ToArray();
            }
        }
    }

    /// <summary>An HTTP server on 127.0.0.1 answering GET path with body and anything else with 404.</summary>
    public sealed class LocalServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        public readonly string Url;

        public LocalServer(string path, byte[] body, int port = 0)
        {
            if (port == 0)
                port = FreePort();
            Url = "http://127.0.0.1:" + port;
            listener.Prefixes.Add(Url + "/");
            listener.Start();
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        HttpListenerContext ctx = listener.GetContext();
                        bool found = ctx.Request.Url.AbsolutePath == path;
                        ctx.Response.StatusCode = found ? 200 : 404;
                        if (found)
                            ctx.Response.OutputStream.Write(body, 0, body.Length);
                        ctx.Response.Close();
                    }
                }
                catch (Exception) { }
            }) { IsBackground = true }.Start();
        }

        public static int FreePort()
        {
            TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            return port;
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
