/*
 * The XML root of the folder explorer settings file, holding lists of inactive adapters and custom
 * items. The constructor creates both lists, so a new object starts with empty lists instead of
 * null. With [XmlElement], list entries are written as repeated elements without a wrapper
 * element.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Adapter.Service.FolderExplorer.Models
{
    [XmlRoot("FolderExplorerSettingsFile")]
    public class SettingsFile
    {
        public SettingsFile()
        {
            InactiveAdapters = new List<SettingsFileAdapterItem>();
            CustomItems = new List<SettingsFileCustomItem>();
        }
        #region Public Properties

        [XmlElement] public List<SettingsFileAdapterItem> InactiveAdapters { get; set; }
        [XmlElement] public List<SettingsFileCustomItem> CustomItems { get; set; }

        #endregion Public Properties
    }
}
