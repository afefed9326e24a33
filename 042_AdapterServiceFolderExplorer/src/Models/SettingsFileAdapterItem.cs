/*
 * Serialisable record of one adapter entry in the settings file: its identity, label and active
 * flag, each written as an XML element.
 */
using System.Xml.Serialization;

namespace Adapter.Service.FolderExplorer.Models
{
  public class SettingsFileAdapterItem
  {
    [XmlElement] public string AdapterIdentity { get; set; }
    [XmlElement] public string AdapterLabel { get; set; }
    [XmlElement] public bool IsActive { get; set; }
  }
}
