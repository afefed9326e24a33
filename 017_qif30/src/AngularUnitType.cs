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
  public class AngularUnitType {
    
    private string sIUnitNameField;
    
    private string unitNameField;
    
    private UnitConversionType unitConversionField;
    
    public AngularUnitType() {
      this.sIUnitNameField = "radian";
    }
    
    [XmlElement(DataType="token")]
    public string SIUnitName {
      get {
        return this.sIUnitNameField;
      }
      set {
        this.sIUnitNameField = value;
      }
    }
    
    [XmlElement(DataType="token")]
    public string UnitName {
      get {
        return this.unitNameField;
      }
      set {
        this.unitNameField = value;
      }
    }
    
    public UnitConversionType UnitConversion {
      get {
        return this.unitConversionField;
      }
      set {
        this.unitConversionField = value;
      }
    }
  }
}
