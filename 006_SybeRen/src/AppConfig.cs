using System;
using System.Configuration;
using System.Web;
using System.Xml;
using System.Xml.Serialization;


namespace SybeRen
{
    /// <summary>
    /// extends the Windows AppSettingsReader class to write new settings into the config file
    /// in either the app.config or a web.config
    /// </summary>
    public class AppConfig : System.Configuration.AppSettingsReader
    {
        private XmlNode node = null;
        private int _configType = 0;
        public int ConfigType {
            get { return (_configType); }
            set { _configType = value; } 
        }
        /// <summary>
        /// Every load sets this and every save writes to it, so a save always targets the file last
        /// loaded.
        /// </summary>
        public string docName = string.Empty;

        #region read  operations

        public string GetValue(string key, string configpath = "")
        {
            XmlDocument cfgDoc = new XmlDocument();
            if (configpath != "")
                this.loadConfigDoc(cfgDoc, configpath);
            else
                this.loadConfigDoc(cfgDoc);

            node = cfgDoc.SelectSingleNode("//appSettings");

            if (node == null)
                throw (new System.InvalidOperationException("appSettings section not found"));

            // A missing key throws NullReferenceException, and a key containing an apostrophe
            // breaks the XPath.
            return (node.SelectSingleNode("add[@key='" + key + "']").Attributes["value"].Value);
        }
        #endregion

        #region write operations
        public bool SetValue(string key, string value, string configpath = "")
        {
            XmlDocument cfgDoc = new XmlDocument();
            if (configpath != "")
                this.loadConfigDoc(cfgDoc, configpath);
            else
                this.loadConfigDoc(cfgDoc);

            node = cfgDoc.SelectSingleNode("//appSettings");

            // This is thrown outside the try, so a missing section throws while other failures,
            // including the save, return false.
            if (node == null)
                throw (new InvalidOperationException("appSettings section not found"));

            try
            {
                // SELECT THE DESIRED 'ADD' NODE WHOSE KEY ATTRIBUTE EQUALS THE PASSED-IN VALUE
                XmlElement setting = (XmlElement)node.SelectSingleNode("add[@key='" + key + "']");

                if (setting != null)
                {
                    // IT WAS FOUND, SO CHANGE ITS VALUE
                    setting.SetAttribute("value", value);
                }
                else  // IT WASN'T FOUND, SO WE HAVE TO ADD A NEW ONE TO THE SECTION
                {
                    XmlElement newElement = cfgDoc.CreateElement("add");
                    newElement.SetAttribute("key", key);
                    newElement.SetAttribute("value", value);
                    node.AppendChild(newElement);
                }

                // SAVE THE MODIFIED XML DOCUMENT BACK TO DISK
                this.saveConfigDoc(cfgDoc, this.docName);
                return true;
            }
            catch
            {
                return false;
            }
        }
        #endregion

        #region configDoc operations
        /// <summary>
        /// saves in-memory web.config file back to disk
        /// </summary>
        /// <param name="cfgDoc">XmlDocument - the in-memory web.config file from this.loadConfigDoc()</param>
        /// <param name="cfgDocPath">string - path to docName web.config file</param>
        private void saveConfigDoc(XmlDocument cfgDoc, string cfgDocPath)
        {
            // SAVE THE XML TO DISK
            try
            {
                // A null encoding writes UTF-8 with no encoding declaration, and indented output
                // reformats the whole file.
                XmlTextWriter writer = new XmlTextWriter(cfgDocPath, null);
                writer.Formatting = Formatting.Indented;
                cfgDoc.WriteTo(writer);
                writer.Flush();
                writer.Close();
            }
            catch
            {
                throw;
            }
        }
        #endregion

        public bool removeElement(string elementKey)
        {
            try
            {
                XmlDocument xmlDoc = new XmlDocument();
                this.loadConfigDoc(xmlDoc);

                node = xmlDoc.SelectSingleNode("//appSettings");

                if (node == null)
                    throw (new InvalidOperationException("appSettings section not found"));
                else
                {
                    // Always loads through ConfigType, never from a given path. A missing key
                    // makes RemoveChild throw, which is caught and returns false.
                    node.RemoveChild(node.SelectSingleNode("add[@key='" + elementKey + "']"));
                    this.saveConfigDoc(xmlDoc, this.docName);
                    return (true);
                }
            }
            catch
            {
                return (false);
            }
        } //end removeElement()

        /// <summary>
        /// loads in-memory web.config file
        /// </summary>
        /// <param name="cfgDoc">XmlDocument - web.config file in memory</param>
        /// <param name="path">path to web.config file to load</param>
        private XmlDocument loadConfigDoc(XmlDocument cfgDoc, string path)
        {
            // Any path not containing "web.config" in any letter case gets it appended, e.g.
            // "C:\site" becomes "C:\site/web.config".
            if (path.ToLower().IndexOf("web.config") == -1)
            {
                this.docName = path + "/web.config";
            }
            else
                this.docName = path;

            cfgDoc.Load(this.docName);
            return (cfgDoc);
        }

        private XmlDocument loadConfigDoc(XmlDocument cfgDoc)
        {
            if (this.ConfigType == Convert.ToInt32(ConfigFileType.AppConfig))
            {
                // This is a relative name, resolved against the current directory; e.g. entry
                // assembly "Updater" gives "Updater.exe.config".
                this.docName = System.Reflection.Assembly.GetEntryAssembly().GetName().Name;
                this.docName += ".exe.config";
            }
            else
            {
                // Needs HttpContext.Current, so this branch works only while a web request is
                // being handled.
                this.docName = HttpContext.Current.Server.MapPath("~") + "/web.config";
            }

            cfgDoc.Load(this.docName);
            return (cfgDoc);
        }
    }
}
