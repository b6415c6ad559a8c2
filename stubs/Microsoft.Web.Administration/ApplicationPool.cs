// Stand-in for IIS's Microsoft.Web.Administration application pools (<applicationPools><add .../>): only the
// members 006_SybeRen calls. Unset attributes read as IIS's defaults.
using System;
using System.Xml;
using System.Xml.Linq;

namespace Microsoft.Web.Administration
{
    public class ApplicationPool : ConfigurationElement
    {
        internal ApplicationPool(XElement element) : base(element)
        {
        }

        public string Name
        {
            get { return Get("name", null); }
        }

        public string ManagedRuntimeVersion
        {
            get { return Get("managedRuntimeVersion", "v4.0"); }
            set { SetAttributeValue("managedRuntimeVersion", value); }
        }

        public ManagedPipelineMode ManagedPipelineMode
        {
            get { return (ManagedPipelineMode)Enum.Parse(typeof(ManagedPipelineMode), Get("managedPipelineMode", "Integrated")); }
            set { SetAttributeValue("managedPipelineMode", value.ToString()); }
        }

        public bool Enable32BitAppOnWin64
        {
            get { return XmlConvert.ToBoolean(Get("enable32BitAppOnWin64", "false")); }
            set { SetAttributeValue("enable32BitAppOnWin64", value); }
        }

        public bool AutoStart
        {
            get { return XmlConvert.ToBoolean(Get("autoStart", "true")); }
            set { SetAttributeValue("autoStart", value); }
        }

        public ApplicationPoolProcessModel ProcessModel
        {
            // Reading this adds an empty processModel element when the pool has none, so the next
            // CommitChanges writes it to the file; IIS's own class gives the defaults without
            // adding anything.
            get { return new ApplicationPoolProcessModel(Child("processModel")); }
        }

        /// <summary>The stand-in runs no worker processes, so there is nothing to restart.</summary>
        public void Recycle()
        {
        }
    }

    public class ApplicationPoolProcessModel : ConfigurationElement
    {
        internal ApplicationPoolProcessModel(XElement element) : base(element)
        {
        }

        public ProcessModelIdentityType IdentityType
        {
            get { return (ProcessModelIdentityType)Enum.Parse(typeof(ProcessModelIdentityType), Get("identityType", "ApplicationPoolIdentity")); }
            set { SetAttributeValue("identityType", value.ToString()); }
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

    public class ApplicationPoolCollection : ConfigurationElementCollectionBase<ApplicationPool>
    {
        internal ApplicationPoolCollection(XElement element)
            : base(element, "add", "name", e => new ApplicationPool(e))
        {
        }

        public ApplicationPool Add(string name)
        {
            ApplicationPool pool = CreateElement();
            pool.SetAttributeValue("name", name);
            return Add(pool);
        }
    }
}
