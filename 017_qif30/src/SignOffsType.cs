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
  public class SignOffsType {
    
    private EmployeeType[] employeeField;
    
    private uint nField;
    
    [XmlElement("Employee")]
    public EmployeeType[] Employee {
      get {
        return this.employeeField;
      }
      set {
        this.employeeField = value;
      }
    }
    
    [XmlAttribute]
    public uint n {
      get {
        return this.nField;
      }
      set {
        this.nField = value;
      }
    }
  }
}
