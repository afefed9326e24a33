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
  public class VersionType : VersionBaseType {
    
    private string thisInstanceQPIdField;
    
    [XmlElement(DataType="token")]
    public string ThisInstanceQPId {
      get {
        return this.thisInstanceQPIdField;
      }
      set {
        this.thisInstanceQPIdField = value;
      }
    }
  }
}
