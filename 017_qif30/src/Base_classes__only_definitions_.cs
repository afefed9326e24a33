namespace qif30
{
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Xml.Schema;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// A dimensional characteristic
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(LinearCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(FlatTaperCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ConicalTaperCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ChordCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SphericalRadiusCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(RadiusCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DistanceBetweenCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DistanceFromCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SquareCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ThicknessCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DepthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(HeightCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(WidthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(LengthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SphericalDiameterCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DiameterCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CurveLengthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(UserDefinedLinearCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(AngularCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(AngleBetweenCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(AngleFromCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(AngleCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(UserDefinedAngularCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CoordinateCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(AngularCoordinateCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(LinearCoordinateCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class DimensionalCharacteristicItemBaseType : CharacteristicItemBaseType {

    }

    /// <summary>
    /// A dimensional characteristic expressed in a linear measurement
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(FlatTaperCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ConicalTaperCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ChordCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SphericalRadiusCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(RadiusCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DistanceBetweenCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DistanceFromCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SquareCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ThicknessCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DepthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(HeightCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(WidthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(LengthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SphericalDiameterCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(DiameterCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CurveLengthCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(UserDefinedLinearCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class LinearCharacteristicItemBaseType : DimensionalCharacteristicItemBaseType {

    }

    /// <summary>
    /// A dimensional characteristic expressed in an angular measurement
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(AngleBetweenCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(AngleFromCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(AngleCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(UserDefinedAngularCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class AngularCharacteristicItemBaseType : DimensionalCharacteristicItemBaseType {

    }

    /// <summary>
    /// A dimensional characteristic expressed in a coordinate measurement
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(AngularCoordinateCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(LinearCoordinateCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class CoordinateCharacteristicItemBaseType : DimensionalCharacteristicItemBaseType {

    }

    /// <summary>
    /// A geometric characteristic
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(ProfileCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(SurfaceProfileNonUniformCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SurfaceProfileCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(PointProfileCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(LineProfileCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(RunoutCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(TotalRunoutCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CircularRunoutCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(LocationCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(SymmetryCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ConcentricityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CoaxialityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(PositionCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(FormCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(OtherFormCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ToroidicityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SphericityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(EllipticityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CylindricityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ConicityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CircularityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(FlatnessCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(StraightnessCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(OrientationCharacteristicItemBaseType))]
    [XmlIncludeAttribute(typeof(ParallelismCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(PerpendicularityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(AngularityCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class GeometricCharacteristicItemBaseType : CharacteristicItemBaseType {

    }

    /// <summary>
    /// A profile characteristic
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(SurfaceProfileNonUniformCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SurfaceProfileCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(PointProfileCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(LineProfileCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class ProfileCharacteristicItemBaseType : GeometricCharacteristicItemBaseType {

    }

    /// <summary>
    /// A runout characteristic
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(TotalRunoutCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CircularRunoutCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class RunoutCharacteristicItemBaseType : GeometricCharacteristicItemBaseType {

    }

    /// <summary>
    /// A location characteristic
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(SymmetryCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ConcentricityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CoaxialityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(PositionCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class LocationCharacteristicItemBaseType : GeometricCharacteristicItemBaseType {

    }

    /// <summary>
    /// A form characteristic
    /// </summary>
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [SerializableAttribute()]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlIncludeAttribute(typeof(OtherFormCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ToroidicityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(SphericityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(EllipticityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CylindricityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(ConicityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(CircularityCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(FlatnessCharacteristicItemType))]
    [XmlIncludeAttribute(typeof(StraightnessCharacteristicItemType))]
    [XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    public abstract class FormCharacteristicItemBaseType : GeometricCharacteristicItemBaseType {

    }
}
