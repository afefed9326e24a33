/*
 * These types persist lists of named custom fields to XML and load them back. Each field keeps a
 * SelectedIndex and a list of items. IsDefault on the items is not written to XML, so after
 * loading, UpdateValueOptionCheckStatus must run to mark each field's selected item again.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Xml.Serialization;

namespace ExcelFormReport.Models
{
  [Serializable]
  public class CustomField
  {
    [XmlAttribute]
    public string Name { get; set; }
    [XmlAttribute]
    public int SelectedIndex { get; set; }
    [XmlElement("Item")]
    public ObservableCollection<CustomFieldItem> ValueList { get; set; } = new ObservableCollection<CustomFieldItem>();

    public CustomField()
    {
    }

    /// <summary>
    /// Creates new CustomFieldItem instances rather than sharing the source items, so later edits
    /// to one list leave the other unchanged.
    /// </summary>
    public void CopyFrom(CustomField sourceField)
    {
      this.Name = sourceField.Name;
      this.SelectedIndex = sourceField.SelectedIndex;
      this.ValueList.Clear();
      foreach (var valueItem in sourceField.ValueList)
      {
        var item = new CustomFieldItem()
        {
          Text = valueItem.Text,
          IsDefault = valueItem.IsDefault,
        };
        this.ValueList.Add(item);
      }
    }
  }

  [Serializable]
  public class CustomFieldItem : NotifyPropertyViewModel
  {
    [XmlAttribute]
    public string Text { get => Get<string>("Text"); set => Set(value, "Text"); }
    /// <summary>
    /// IsDefault is excluded from XML and is rebuilt from SelectedIndex.
    /// </summary>
    [XmlIgnore]
    public bool IsDefault { get => Get<bool>("IsDefault"); set => Set(value, "IsDefault"); }
  }

  [Serializable]
  [XmlRoot(ElementName = "CustomFields")]
  public class CustomFieldsSet
  {
    [XmlElement("CustomField")]
    public List<CustomField> CustomFieldsList { get; set; } = new List<CustomField>();

    public CustomFieldsSet()
    {
    }

    public void XmlSerialize(string fileName)
    {
      XmlSerializer serializer = new XmlSerializer(typeof(CustomFieldsSet));
      StreamWriter sw = new StreamWriter(fileName);
      XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
      // Adding an empty prefix and namespace keeps the default xmlns attributes off the root
      // element.
      ns.Add("", "");
      serializer.Serialize(sw, this, ns);
      sw.Flush();
      sw.Close();
    }

    /// <summary>
    /// Any failure, such as a missing file or malformed XML, returns an empty set instead of
    /// throwing.
    /// </summary>
    public static CustomFieldsSet XmlDeserialize(string fileName)
    {
      try
      {
        XmlSerializer serializer = new XmlSerializer(typeof(CustomFieldsSet));
        using (StreamReader sr = new StreamReader(fileName))
        {
          var result = serializer.Deserialize(sr);
          sr.Dispose();
          sr.Close();
          return (CustomFieldsSet)result;
        }
      }
      catch (Exception)
      {
        return new CustomFieldsSet();
      }
    }

    /// <summary>
    /// For each field, sets IsDefault true only on the item at SelectedIndex. For example,
    /// SelectedIndex 1 with three items marks only the second item, and an index outside the list
    /// leaves every item false.
    /// </summary>
    public void UpdateValueOptionCheckStatus()
    {
      foreach (var customField in CustomFieldsList)
      {
        int i = 0;
        foreach (var valueItem in customField.ValueList)
        {
          customField.ValueList[i].IsDefault = i == customField.SelectedIndex;
          i++;
        }
      }
    }

    public bool Contains(string customFieldName)
    {
      return SearchItem(customFieldName) == null ? false : true;
    }

    /// <summary>
    /// Compares names exactly and returns the first match when names repeat, or null when there is
    /// no match.
    /// </summary>
    public CustomField SearchItem(string customFieldName)
    {
      return CustomFieldsList.Find(cf => cf.Name == customFieldName);
    }
  }
}
