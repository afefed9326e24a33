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
  public class EmployeeType {
    
    private string nameField;
    
    private string employeeIdField;
    
    private string shiftField;
    
    [XmlElement(DataType="token")]
    public string Name {
      get {
        return this.nameField;
      }
      set {
        this.nameField = value;
      }
    }
    
    [XmlElement(DataType="token")]
    public string EmployeeId {
      get {
        return this.employeeIdField;
      }
      set {
        this.employeeIdField = value;
      }
    }
    
    [XmlElement(DataType="token")]
    public string Shift {
      get {
        return this.shiftField;
      }
      set {
        this.shiftField = value;
      }
    }
  }
}
