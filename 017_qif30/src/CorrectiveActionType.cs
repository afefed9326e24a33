using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Xml.Serialization;

namespace qif30 {
  [Serializable()]
  [DesignerCategory("code")]
  [DebuggerStepThrough()]
  [GeneratedCode("xsd", "4.0.30319.1")]
  [XmlType(Namespace="http://qifstandards.org/xsd/qif3")]
  public class CorrectiveActionType {
    
    private AttributesType attributesField;
    
    private object itemField;
    
    private uint idField;
    
    public AttributesType Attributes {
      get {
        return this.attributesField;
      }
      set {
        this.attributesField = value;
      }
    }
    
    [XmlElement("ActionToTake", typeof(string))]
    [XmlElement("ActionToTakeEnum", typeof(ActionToTakeEnumType))]
    public object Item {
      get {
        return this.itemField;
      }
      set {
        this.itemField = value;
      }
    }
    
    [XmlAttribute]
    public uint id {
      get {
        return this.idField;
      }
      set {
        this.idField = value;
      }
    }
  }
}
