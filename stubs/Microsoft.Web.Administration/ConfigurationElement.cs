// Stand-in for IIS's Microsoft.Web.Administration configuration elements and collections: only the members
// 006_SybeRen calls. Each element is a view over its XML element in the stand-in's applicationHost.config;
// keys (pool and site names, application and virtual directory paths) match regardless of letter case.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace Microsoft.Web.Administration
{
    public class ConfigurationElement
    {
        internal readonly XElement Element;

        internal ConfigurationElement(XElement element)
        {
            Element = element;
        }

        public string ElementTagName
        {
            get { return Element.Name.LocalName; }
        }

        public object GetAttributeValue(string attributeName)
        {
            // Gives the raw attribute text, or null when the attribute is unset; IIS's own class
            // gives the value in its schema type, such as a bool or an enum, and the schema's
            // default when unset.
            return (string)Element.Attribute(attributeName);
        }

        public void SetAttributeValue(string attributeName, object value)
        {
            Element.SetAttributeValue(attributeName, value);
        }

        internal string Get(string attributeName, string defaultValue)
        {
            return (string)Element.Attribute(attributeName) ?? defaultValue;
        }

        internal XElement Child(string name)
        {
            XElement child = Element.Element(name);
            if (child == null)
                Element.Add(child = new XElement(name));
            return child;
        }
    }

    public abstract class ConfigurationElementCollectionBase<T> : IEnumerable<T> where T : ConfigurationElement
    {
        internal readonly XElement Element;
        private readonly string tag;
        private readonly string key;
        private readonly Func<XElement, T> wrap;

        internal ConfigurationElementCollectionBase(XElement element, string tag, string key, Func<XElement, T> wrap)
        {
            Element = element;
            this.tag = tag;
            this.key = key;
            this.wrap = wrap;
        }

        /// <summary>The element whose key attribute is the given text, or null.</summary>
        public T this[string keyValue]
        {
            get { return this.FirstOrDefault(e => string.Equals(e.Get(key, null), keyValue, StringComparison.OrdinalIgnoreCase)); }
        }

        public T CreateElement()
        {
            return wrap(new XElement(tag));
        }

        /// <summary>Adds the element; one whose key another element already has is refused, as IIS does.</summary>
        public T Add(T element)
        {
            string keyValue = key == null ? null : element.Get(key, null);
            if (keyValue != null && this[keyValue] != null)
                throw new InvalidOperationException("Cannot add duplicate collection entry of type '" + tag + "' with unique key attribute '" + key + "' set to '" + keyValue + "'");
            Element.Add(element.Element);
            return element;
        }

        public void Remove(T element)
        {
            if (element == null)
                throw new ArgumentNullException("element");
            element.Element.Remove();
        }

        public IEnumerator<T> GetEnumerator()
        {
            return (tag == null ? Element.Elements() : Element.Elements(tag)).Select(wrap).GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    public class ConfigurationElementCollection : ConfigurationElementCollectionBase<ConfigurationElement>
    {
        internal ConfigurationElementCollection(XElement element)
            : base(element, null, null, e => new ConfigurationElement(e))
        {
        }
    }
}
