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
  public class ProcessParameterType {
    
    private string parameterTypeField;
    
    private string parameterValueField;
    
    public string ParameterType {
      get {
        return this.parameterTypeField;
      }
      set {
        this.parameterTypeField = value;
      }
    }
    
    public string ParameterValue {
      get {
        return this.parameterValueField;
      }
      set {
        this.parameterValueField = value;
      }
    }
  }
}
