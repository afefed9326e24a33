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
  public class MaxFeatureRulesType {
    
    private IfThenFeatureRuleType[] ifThenFeatureRuleField;
    
    private ElseRuleType elseField;
    
    private uint nField;
    
    [XmlElement("IfThenFeatureRule")]
    [XmlElement("IfThenCurveRule", typeof(IfThenCurveRuleType))]
    [XmlElement("IfThenSurfaceRule", typeof(IfThenSurfaceRuleType))]
    [XmlElement("IfThenCircleRule", typeof(IfThenCircleRuleType))]
    [XmlElement("IfThenCircularArcRule", typeof(IfThenCircularArcRuleType))]
    [XmlElement("IfThenConeRule", typeof(IfThenConeRuleType))]
    [XmlElement("IfThenConicalSegmentRule", typeof(IfThenConicalSegmentRuleType))]
    [XmlElement("IfThenCylinderRule", typeof(IfThenCylinderRuleType))]
    [XmlElement("IfThenCylindricalSegmentRule", typeof(IfThenCylindricalSegmentRuleType))]
    [XmlElement("IfThenEllipseRule", typeof(IfThenEllipseRuleType))]
    [XmlElement("IfThenEllipticalArcRule", typeof(IfThenEllipticalArcRuleType))]
    [XmlElement("IfThenElongatedCircleRule", typeof(IfThenElongatedCircleRuleType))]
    [XmlElement("IfThenElongatedCylinderRule", typeof(IfThenElongatedCylinderRuleType))]
    [XmlElement("IfThenExtrudedCrossSectionRule", typeof(IfThenExtrudedCrossSectionRuleType))]
    [XmlElement("IfThenLineRule", typeof(IfThenLineRuleType))]
    [XmlElement("IfThenOppositeAngledLinesRule", typeof(IfThenOppositeAngledLinesRuleType))]
    [XmlElement("IfThenOppositeAngledPlanesRule", typeof(IfThenOppositeAngledPlanesRuleType))]
    [XmlElement("IfThenOppositeParallelLinesRule", typeof(IfThenOppositeParallelLinesRuleType))]
    [XmlElement("IfThenOppositeParallelPlanesRule", typeof(IfThenOppositeParallelPlanesRuleType))]
    [XmlElement("IfThenPlaneRule", typeof(IfThenPlaneRuleType))]
    [XmlElement("IfThenPointDefinedCurveRule", typeof(IfThenPointDefinedCurveRuleType))]
    [XmlElement("IfThenPointDefinedSurfaceRule", typeof(IfThenPointDefinedSurfaceRuleType))]
    [XmlElement("IfThenPointRule", typeof(IfThenPointRuleType))]
    [XmlElement("IfThenSphereRule", typeof(IfThenSphereRuleType))]
    [XmlElement("IfThenSphericalSegmentRule", typeof(IfThenSphericalSegmentRuleType))]
    [XmlElement("IfThenSurfaceOfRevolutionRule", typeof(IfThenSurfaceOfRevolutionRuleType))]
    [XmlElement("IfThenToroidalSegmentRule", typeof(IfThenToroidalSegmentRuleType))]
    [XmlElement("IfThenTorusRule", typeof(IfThenTorusRuleType))]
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
