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
  public class UnitConversionType {
    
    private decimal factorField;
    
    private decimal offsetField;
    
    public UnitConversionType() {
      this.offsetField = decimal.Parse("0");
    }
    
    public decimal Factor {
      get {
        return this.factorField;
      }
      set {
        this.factorField = value;
      }
    }
    
    [DefaultValueAttribute(typeof(decimal), "0")]
    public decimal Offset {
      get {
        return this.offsetField;
      }
      set {
        this.offsetField = value;
      }
    }
  }
}
