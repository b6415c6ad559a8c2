// Stand-in for IIS's Microsoft.Web.Administration sites, bindings, applications and virtual directories
// (<sites><site>...): only the members 006_SybeRen calls.
using System.Linq;
using System.Xml;
using System.Xml.Linq;

namespace Microsoft.Web.Administration
{
    public class Site : ConfigurationElement
    {
        internal Site(XElement element) : base(element)
        {
        }

        public string Name
        {
            get { return Get("name", null); }
        }

        public long Id
        {
            get { return long.Parse(Get("id", "0")); }
        }

        public bool ServerAutoStart
        {
            get { return XmlConvert.ToBoolean(Get("serverAutoStart", "true")); }
            set { SetAttributeValue("serverAutoStart", value); }
        }

        public BindingCollection Bindings
        {
            get { return new BindingCollection(Child("bindings")); }
        }

        public ApplicationCollection Applications
        {
            get { return new ApplicationCollection(Element); }
        }

        public ApplicationDefaults ApplicationDefaults
        {
            get { return new ApplicationDefaults(Child("applicationDefaults")); }
        }
    }

    /// <summary>Settings every application of the site takes unless it sets its own.</summary>
    public class ApplicationDefaults : ConfigurationElement
    {
        internal ApplicationDefaults(XElement element) : base(element)
        {
        }

        public string ApplicationPoolName
        {
            get { return Get("applicationPool", null); }
            set { SetAttributeValue("applicationPool", value); }
        }
    }

    public class SiteCollection : ConfigurationElementCollectionBase<Site>
    {
        internal SiteCollection(XElement element)
            : base(element, "site", "name", e => new Site(e))
        {
        }

        /// <summary>Adds the site with the next free id.</summary>
        public new Site Add(Site site)
        {
            if (site.GetAttributeValue("id") == null)
                site.SetAttributeValue("id", this.Select(s => s.Id).DefaultIfEmpty(0).Max() + 1);
            return base.Add(site);
        }

        /// <summary>A site with one binding and a root application whose root directory is physicalPath.</summary>
        public Site Add(string name, string bindingProtocol, string bindingInformation, string physicalPath)
        {
            Site site = CreateElement();
            site.SetAttributeValue("name", name);
            Add(site);
            site.Applications.Add("/", physicalPath);
            Binding binding = site.Bindings.CreateElement();
            binding.Protocol = bindingProtocol;
            binding.BindingInformation = bindingInformation;
            site.Bindings.Add(binding);
            return site;
        }
    }

    public class Binding : ConfigurationElement
    {
        internal Binding(XElement element) : base(element)
        {
        }

        public string Protocol
        {
            get { return Get("protocol", null); }
            set { SetAttributeValue("protocol", value); }
        }

        /// <summary>"ip:port:host", e.g. "*:80:".</summary>
        public string BindingInformation
        {
            get { return Get("bindingInformation", null); }
            set { SetAttributeValue("bindingInformation", value); }
        }

        public override string ToString()
        {
            return BindingInformation;
        }
    }

    public class BindingCollection : ConfigurationElementCollectionBase<Binding>
    {
        internal BindingCollection(XElement element)
            : base(element, "binding", null, e => new Binding(e))
        {
        }
    }

    public class Application : ConfigurationElement
    {
        internal Application(XElement element) : base(element)
        {
        }

        public string Path
        {
            get { return Get("path", null); }
            set { SetAttributeValue("path", value); }
        }

        /// <summary>Its own pool, else its site's application defaults, else IIS's DefaultAppPool.</summary>
        public string ApplicationPoolName
        {
            get
            {
                // The stub looks only at the site's own applicationDefaults and otherwise gives
                // the fixed name DefaultAppPool, whereas IIS also takes the applicationPool set in
                // the applicationDefaults directly under sites when neither the application nor
                // its site sets one.
                XElement defaults = Element.Parent == null ? null : Element.Parent.Element("applicationDefaults");
                return Get("applicationPool", (defaults == null ? null : (string)defaults.Attribute("applicationPool")) ?? "DefaultAppPool");
            }
            set { SetAttributeValue("applicationPool", value); }
        }

        public VirtualDirectoryCollection VirtualDirectories
        {
            get { return new VirtualDirectoryCollection(Element); }
        }
    }

    public class ApplicationCollection : ConfigurationElementCollectionBase<Application>
    {
        internal ApplicationCollection(XElement element)
            : base(element, "application", "path", e => new Application(e))
        {
        }

        /// <summary>An application at path whose root virtual directory is physicalPath.</summary>
        public Application Add(string path, string physicalPath)
        {
            Application application = CreateElement();
            application.Path = path;
            VirtualDirectory root = application.VirtualDirectories.CreateElement();
            root.Path = "/";
            root.PhysicalPath = physicalPath;
            application.VirtualDirectories.Add(root);
            return Add(application);
        }
    }

    public class VirtualDirectory : ConfigurationElement
    {
        internal VirtualDirectory(XElement element) : base(element)
        {
        }

        public string Path
        {
            get { return Get("path", null); }
            set { SetAttributeValue("path", value); }
        }

        public string PhysicalPath
        {
            get { return Get("physicalPath", null); }
            set { SetAttributeValue("physicalPath", value); }
        }

        public string UserName
        {
            get { return Get("userName", ""); }
            set { SetAttributeValue("userName", value); }
        }

        public string Password
        {
            get { return Get("password", ""); }
            set { SetAttributeValue("password", value); }
        }
    }

    public class VirtualDirectoryCollection : ConfigurationElementCollectionBase<VirtualDirectory>
    {
        internal VirtualDirectoryCollection(XElement element)
            : base(element, "virtualDirectory", "path", e => new VirtualDirectory(e))
        {
        }
    }
}
