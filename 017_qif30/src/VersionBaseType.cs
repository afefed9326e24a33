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
  [XmlInclude(typeof(VersionReferenceType))]
  [XmlInclude(typeof(VersionType))]
  public class VersionBaseType {
    
    private System.DateTime timeCreatedField;
    
    private bool timeCreatedFieldSpecified;
    
    private SignOffsType signOffsField;
    
    public System.DateTime TimeCreated {
      get {
        return this.timeCreatedField;
      }
      set {
        this.timeCreatedField = value;
      }
    }
    
    [XmlIgnore()]
    public bool TimeCreatedSpecified {
      get {
        return this.timeCreatedFieldSpecified;
      }
      set {
        this.timeCreatedFieldSpecified = value;
      }
    }
    
    public SignOffsType SignOffs {
      get {
        return this.signOffsField;
      }
      set {
        this.signOffsField = value;
      }
    }
  }
}
