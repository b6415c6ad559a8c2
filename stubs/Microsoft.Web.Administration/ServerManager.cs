// Stand-in for IIS's Microsoft.Web.Administration (ServerManager over applicationHost.config): only the members
// 006_SybeRen calls. IIS's configuration is kept in an XML file laid out like applicationHost.config, so what one
// ServerManager commits the next one reads: the file named by IIS_APPLICATIONHOST_CONFIG, else
// <temp>/iis-standin/applicationHost.config. A missing file starts as a fresh IIS: DefaultAppPool and
// "Default Web Site" (id 1, http *:80:).
using System;
using System.IO;
using System.Xml.Linq;

namespace Microsoft.Web.Administration
{
    public enum ManagedPipelineMode
    {
        Integrated = 0,
        Classic = 1
    }

    public enum ProcessModelIdentityType
    {
        NetworkService = 2,
        SpecificUser = 3,
        ApplicationPoolIdentity = 4
    }

    public class ServerManager : IDisposable
    {
        private readonly string path;
        private readonly XElement host;

        public ServerManager()
        {
            path = Environment.GetEnvironmentVariable("IIS_APPLICATIONHOST_CONFIG");
            if (string.IsNullOrEmpty(path))
                path = Path.Combine(Path.GetTempPath(), "iis-standin", "applicationHost.config");
            XDocument doc = File.Exists(path) ? XDocument.Load(path) : XDocument.Parse(
                "<configuration><system.applicationHost><applicationPools><add name='DefaultAppPool' /></applicationPools>" +
                "<sites><site name='Default Web Site' id='1'><application path='/'>" +
                "<virtualDirectory path='/' physicalPath='%SystemDrive%\\inetpub\\wwwroot' /></application>" +
                "<bindings><binding protocol='http' bindingInformation='*:80:' /></bindings></site></sites>" +
                "</system.applicationHost></configuration>");
            host = doc.Root.Element("system.applicationHost");
        }

        public ApplicationPoolCollection ApplicationPools
        {
            get { return new ApplicationPoolCollection(host.Element("applicationPools")); }
        }

        public SiteCollection Sites
        {
            get { return new SiteCollection(host.Element("sites")); }
        }

        public void CommitChanges()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            host.Document.Save(path);
        }

        public void Dispose()
        {
        }
    }
}
