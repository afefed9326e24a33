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
  public class IfThenElseFeatureRulesType {
    
    private IfThenFeatureRuleType[] ifThenFeatureRuleField;
    
    private ElseRuleType elseField;
    
    private uint nField;
    
    [XmlElement("IfThenFeatureRule")]
    public IfThenFeatureRuleType[] IfThenFeatureRule {
      get {
        return this.ifThenFeatureRuleField;
      }
      set {
        this.ifThenFeatureRuleField = value;
      }
    }
    
    public ElseRuleType Else {
      get {
        return this.elseField;
      }
      set {
        this.elseField = value;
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
