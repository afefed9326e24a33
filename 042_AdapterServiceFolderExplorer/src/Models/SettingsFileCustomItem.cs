/*
 * XML-serialised record of a custom entry: identity, label, location, the file extensions it
 * filters on and an active flag.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Adapter.Service.FolderExplorer.Models
{
  public class SettingsFileCustomItem
  {
    [XmlElement] public string Identity { get; set; }
    [XmlElement] public string Label { get; set; }
    [XmlElement] public string Location { get; set; }
    [XmlElement] public List<string> FileExtensions { get; set; }
    [XmlElement] public bool IsActive { get; set; }
  }
}
