/*
 * Keeps the appSettings of one configuration file in memory as a NameValueCollection.
 * LoadAppSettings reads each add element under /configuration/appSettings into a new collection.
 * SaveAppSettings writes the current collection back as a new document that holds only those
 * pairs, so anything else in the file is lost. Save enumerates AppSettings, so Load must have run
 * first.
 */
using System.Collections.Specialized;
using System.Xml;

namespace AlreLor.ApplicationBuildingBlocks.Configuration
{
    /// <summary>
    /// Reads and writes the appSettings of one configuration file of the form
    /// &lt;configuration&gt;&lt;appSettings&gt;&lt;add key="" value=""/&gt;&lt;/appSettings&gt;&lt;/configuration&gt;.
    /// AppSettings stays Nothing until LoadAppSettings runs.
    /// </summary>
    public class ConfigurationMenager
    {
        private string _fileName;
        private NameValueCollection _appSettings;

        public ConfigurationMenager(string fileName)
        {
            _fileName = fileName;
        }

        public NameValueCollection AppSettings
        {
            get
            {
                return _appSettings;
            }
        }

        public void LoadAppSettings()
        {
            NameValueCollection settings = new NameValueCollection();
            XmlDocument doc = new XmlDocument();
            doc.Load(_fileName);
            // Set replaces a key's value rather than adding to it, so for a key listed twice the
            // later value wins; a missing key or value attribute reads as an empty string, not
            // null.
            foreach (XmlElement add in doc.SelectNodes("/configuration/appSettings/add"))
                settings.Set(add.GetAttribute("key"), add.GetAttribute("value"));
            // Assigned only after the whole file has been read, so if Load throws, the earlier
            // settings stay in place.
            _appSettings = settings;
        }

        public void SaveAppSettings()
        {
            XmlDocument doc = new XmlDocument();
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", null, null));
            XmlElement appSettings = doc.CreateElement("appSettings");
            doc.AppendChild(doc.CreateElement("configuration")).AppendChild(appSettings);
            foreach (string key in _appSettings.AllKeys)
            {
                XmlElement add = doc.CreateElement("add");
                add.SetAttribute("key", key);
                add.SetAttribute("value", _appSettings.Get(key));
                appSettings.AppendChild(add);
            }
            doc.Save(_fileName);
        }
    }
}
