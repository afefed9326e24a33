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
  public class FeatureRulesType {
    
    private IfThenElseFeatureRulesType ifThenElseFeatureRulesField;
    
    private MaxFeatureRulesType maxFeatureRulesField;
    
    public IfThenElseFeatureRulesType IfThenElseFeatureRules {
      get {
        return this.ifThenElseFeatureRulesField;
      }
      set {
        this.ifThenElseFeatureRulesField = value;
      }
    }
    
    public MaxFeatureRulesType MaxFeatureRules {
      get {
        return this.maxFeatureRulesField;
      }
      set {
        this.maxFeatureRulesField = value;
      }
    }
  }
}
