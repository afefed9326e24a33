/*
 * Two ISettingsProvider implementations keep keys and texts in a dictionary: one mirrors it to an
 * XML file, the other keeps it only in memory. A change stays in the dictionary until Save, and
 * Load replaces the dictionary with the file's contents.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Cannoli.UniversalSettings.Interfaces;

namespace Cannoli.UniversalSettings
{
    /// <summary>
    /// Settings kept in an XML file: &lt;Settings&gt;&lt;Setting Key="..."&gt;value&lt;/Setting&gt;&lt;/Settings&gt;.
    /// </summary>
    public class XmlSettingsProvider : ISettingsProvider
    {
        public enum LoadSafeties
        {
            /// <summary>A missing file is written, empty, on Load.</summary>
            CreateIfNotExist
        }

        private readonly Dictionary<string, string> _values = new Dictionary<string, string>();

        public string Name { get; set; }

        public LocalRepository Repository { get; set; } = new LocalRepository();

        /// <summary>
        /// CreateIfNotExist is the enum's only value and so is the default.
        /// </summary>
        public LoadSafeties LoadSafety { get; set; }

        public void Load()
        {
            // Cleared first, so after Load only the keys from the file remain and any unsaved
            // changes are lost.
            _values.Clear();
            var filePath = Repository.FilePath;
            if (!File.Exists(filePath))
            {
                if (LoadSafety == LoadSafeties.CreateIfNotExist)
                    Save();
                return;
            }

            foreach (var setting in XDocument.Load(filePath).Root?.Elements("Setting") ?? Enumerable.Empty<XElement>())
            {
                // Elements without a Key attribute are skipped; a repeated key keeps the last
                // value.
                var key = (string)setting.Attribute("Key");
                if (key != null)
                    _values[key] = setting.Value;
            }
        }

        public void Save()
        {
            var filePath = Repository.FilePath;
            // Creates the folder chain first, because XDocument.Save does not create missing
            // folders.
            Directory.CreateDirectory(Path.GetDirectoryName(filePath));
            // A null value adds no content, so it is written as an empty element and reads back as
            // an empty string.
            new XDocument(new XElement("Settings", _values.Select(i_V => new XElement("Setting", new XAttribute("Key", i_V.Key), i_V.Value)))).Save(filePath);
        }

        public bool TryGetValue(string i_Key, out string o_Value) => _values.TryGetValue(i_Key, out o_Value);

        public void SetValue(string i_Key, string i_Value) => _values[i_Key] = i_Value;
    }

    /// <summary>
    /// Settings that live only as long as the process.
    /// </summary>
    public class MemorySettingsProvider : ISettingsProvider
    {
        private readonly Dictionary<string, string> _values = new Dictionary<string, string>();

        public string Name { get; set; }

        /// <summary>
        /// There is nothing to read or write; values survive Load and are lost when the process
        /// ends.
        /// </summary>
        public void Load()
        {
        }

        public void Save()
        {
        }

        public bool TryGetValue(string i_Key, out string o_Value) => _values.TryGetValue(i_Key, out o_Value);

        public void SetValue(string i_Key, string i_Value) => _values[i_Key] = i_Value;
    }
}
