using System;
using System.Xml.Serialization;
using System.Diagnostics;
namespace qif30
{
    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(AngleBetweenCharacteristicMeasurementType))]
    [XmlInclude(typeof(AngleFromCharacteristicMeasurementType))]
    [XmlInclude(typeof(AngleCharacteristicMeasurementType))]
    [XmlInclude(typeof(UserDefinedAngularCharacteristicMeasurementType))]
    public abstract partial class AngularCharacteristicMeasurementBaseType : DimensionalCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredAngularValueType valueField;
        /// <remarks/>
        private MeasuredAngularValueType maxValueField;
        /// <remarks/>
        private MeasuredAngularValueType minValueField;
        /// <remarks/>
        public MeasuredAngularValueType Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }
        /// <remarks/>
        public MeasuredAngularValueType MaxValue {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }
        /// <remarks/>
        public MeasuredAngularValueType MinValue {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(LinearCharacteristicMeasurementBaseType))]
    [XmlInclude(typeof(FlatTaperCharacteristicMeasurementType))]
    [XmlInclude(typeof(ConicalTaperCharacteristicMeasurementType))]
    [XmlInclude(typeof(ChordCharacteristicMeasurementType))]
    [XmlInclude(typeof(SphericalRadiusCharacteristicMeasurementType))]
    [XmlInclude(typeof(RadiusCharacteristicMeasurementType))]
    [XmlInclude(typeof(DistanceBetweenCharacteristicMeasurementType))]
    [XmlInclude(typeof(DistanceFromCharacteristicMeasurementType))]
    [XmlInclude(typeof(SquareCharacteristicMeasurementType))]
    [XmlInclude(typeof(ThicknessCharacteristicMeasurementType))]
    [XmlInclude(typeof(DepthCharacteristicMeasurementType))]
    [XmlInclude(typeof(HeightCharacteristicMeasurementType))]
    [XmlInclude(typeof(WidthCharacteristicMeasurementType))]
    [XmlInclude(typeof(LengthCharacteristicMeasurementType))]
    [XmlInclude(typeof(SphericalDiameterCharacteristicMeasurementType))]
    [XmlInclude(typeof(DiameterCharacteristicMeasurementType))]
    [XmlInclude(typeof(CurveLengthCharacteristicMeasurementType))]
    [XmlInclude(typeof(UserDefinedLinearCharacteristicMeasurementType))]
    [XmlInclude(typeof(AngularCharacteristicMeasurementBaseType))]
    [XmlInclude(typeof(AngleBetweenCharacteristicMeasurementType))]
    [XmlInclude(typeof(AngleFromCharacteristicMeasurementType))]
    [XmlInclude(typeof(AngleCharacteristicMeasurementType))]
    [XmlInclude(typeof(UserDefinedAngularCharacteristicMeasurementType))]
    [XmlInclude(typeof(CoordinateCharacteristicMeasurementBaseType))]
    [XmlInclude(typeof(AngularCoordinateCharacteristicMeasurementType))]
    [XmlInclude(typeof(LinearCoordinateCharacteristicMeasurementType))]
    public abstract partial class DimensionalCharacteristicMeasurementBaseType : CharacteristicMeasurementBaseType {
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(FlatTaperCharacteristicMeasurementType))]
    [XmlInclude(typeof(ConicalTaperCharacteristicMeasurementType))]
    [XmlInclude(typeof(ChordCharacteristicMeasurementType))]
    [XmlInclude(typeof(SphericalRadiusCharacteristicMeasurementType))]
    [XmlInclude(typeof(RadiusCharacteristicMeasurementType))]
    [XmlInclude(typeof(DistanceBetweenCharacteristicMeasurementType))]
    [XmlInclude(typeof(DistanceFromCharacteristicMeasurementType))]
    [XmlInclude(typeof(SquareCharacteristicMeasurementType))]
    [XmlInclude(typeof(ThicknessCharacteristicMeasurementType))]
    [XmlInclude(typeof(DepthCharacteristicMeasurementType))]
    [XmlInclude(typeof(HeightCharacteristicMeasurementType))]
    [XmlInclude(typeof(WidthCharacteristicMeasurementType))]
    [XmlInclude(typeof(LengthCharacteristicMeasurementType))]
    [XmlInclude(typeof(SphericalDiameterCharacteristicMeasurementType))]
    [XmlInclude(typeof(DiameterCharacteristicMeasurementType))]
    [XmlInclude(typeof(CurveLengthCharacteristicMeasurementType))]
    [XmlInclude(typeof(UserDefinedLinearCharacteristicMeasurementType))]
    public abstract partial class LinearCharacteristicMeasurementBaseType : DimensionalCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredLinearValueType valueField;
        /// <remarks/>
        private MeasuredLinearValueType maxValueField;
        /// <remarks/>
        private MeasuredLinearValueType minValueField;
        /// <remarks/>
        public MeasuredLinearValueType Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }
        /// <remarks/>
        public MeasuredLinearValueType MaxValue {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }
        /// <remarks/>
        public MeasuredLinearValueType MinValue {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class FlatTaperCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredLinearValueType distanceField;
        /// <remarks/>
        public MeasuredLinearValueType Distance {
            get { return this.distanceField; }
            set { this.distanceField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class ConicalTaperCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredLinearValueType distanceField;
        /// <remarks/>
        public MeasuredLinearValueType Distance {
            get { return this.distanceField; }
            set { this.distanceField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class DistanceBetweenCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredUnitVectorType analysisVectorField;
        /// <remarks/>
        public MeasuredUnitVectorType AnalysisVector {
            get { return this.analysisVectorField; }
            set { this.analysisVectorField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class DistanceFromCharacteristicMeasurementType : LinearCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredUnitVectorType analysisVectorField;
        /// <remarks/>
        public MeasuredUnitVectorType AnalysisVector {
            get { return this.analysisVectorField; }
            set { this.analysisVectorField = value; }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class AngleBetweenCharacteristicMeasurementType : AngularCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredUnitVectorType analysisVectorField;
        /// <remarks/>
        private MeasuredPointType vertexField;
        /// <remarks/>
        public MeasuredUnitVectorType AnalysisVector {
            get { return this.analysisVectorField; }
            set { this.analysisVectorField = value; }
        }
        /// <remarks/>
        public MeasuredPointType Vertex {
            get { return this.vertexField; }
            set { this.vertexField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class AngleFromCharacteristicMeasurementType : AngularCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredUnitVectorType analysisVectorField;
        /// <remarks/>
        private MeasuredPointType vertexField;
        /// <remarks/>
        public MeasuredUnitVectorType AnalysisVector {
            get { return this.analysisVectorField; }
            set { this.analysisVectorField = value; }
        }
        /// <remarks/>
        public MeasuredPointType Vertex {
            get { return this.vertexField; }
            set { this.vertexField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(AngularCoordinateCharacteristicMeasurementType))]
    [XmlInclude(typeof(LinearCoordinateCharacteristicMeasurementType))]
    public abstract partial class CoordinateCharacteristicMeasurementBaseType : DimensionalCharacteristicMeasurementBaseType {
        /// <remarks/>
        private TypeOfCoordinatesType typeOfCoordinatesField;
        /// <remarks/>
        public TypeOfCoordinatesType TypeOfCoordinates {
            get { return this.typeOfCoordinatesField; }
            set { this.typeOfCoordinatesField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class TypeOfCoordinatesType {
        /// <remarks/>
        private object itemField;
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("CoordinateEnum", typeof(CoordinateEnumType))]
        [System.Xml.Serialization.XmlElementAttribute("OtherCoordinate", typeof(string))]
        public object Item {
            get { return this.itemField; }
            set { this.itemField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class AngularCoordinateCharacteristicMeasurementType : CoordinateCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredAngularValueType valueField;
        /// <remarks/>
        private MeasuredAngularValueType maxValueField;
        /// <remarks/>
        private MeasuredAngularValueType minValueField;
        /// <remarks/>
        public MeasuredAngularValueType Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }
        /// <remarks/>
        public MeasuredAngularValueType MaxValue {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }
        /// <remarks/>
        public MeasuredAngularValueType MinValue {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }


    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class LinearCoordinateCharacteristicMeasurementType : CoordinateCharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredLinearValueType valueField;
        /// <remarks/>
        private MeasuredLinearValueType maxValueField;
        /// <remarks/>
        private MeasuredLinearValueType minValueField;
        /// <remarks/>
        public MeasuredLinearValueType Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }
        /// <remarks/>
        public MeasuredLinearValueType MaxValue {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }
        /// <remarks/>
        public MeasuredLinearValueType MinValue {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(UserDefinedMassCharacteristicMeasurementType))]
    public abstract partial class MassCharacteristicMeasurementBaseType : CharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredMassValueType valueField;
        /// <remarks/>
        private MeasuredMassValueType maxValueField;
        /// <remarks/>
        private MeasuredMassValueType minValueField;

        /// <remarks/>
        public MeasuredMassValueType Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }

        /// <remarks/>
        public MeasuredMassValueType MaxValue {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }

        /// <remarks/>
        public MeasuredMassValueType MinValue {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(UserDefinedForceCharacteristicMeasurementType))]
    public abstract partial class ForceCharacteristicMeasurementBaseType : CharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredForceValueType valueField;
        /// <remarks/>
        private MeasuredForceValueType maxValueField;
        /// <remarks/>
        private MeasuredForceValueType minValueField;
        /// <remarks/>
        public MeasuredForceValueType Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }
        /// <remarks/>
        public MeasuredForceValueType MaxValue {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }
        /// <remarks/>
        public MeasuredForceValueType MinValue {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(UserDefinedAreaCharacteristicMeasurementType))]
    public abstract partial class AreaCharacteristicMeasurementBaseType : CharacteristicMeasurementBaseType {
        /// <remarks/>
        private MeasuredAreaValueType valueField;
        /// <remarks/>
        private MeasuredAreaValueType maxValueField;
        /// <remarks/>
        private MeasuredAreaValueType minValueField;
        /// <remarks/>
        public MeasuredAreaValueType Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }
        /// <remarks/>
        public MeasuredAreaValueType MaxValue {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }
        /// <remarks/>
        public MeasuredAreaValueType MinValue {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    public partial class UserDefinedAttributeCharacteristicMeasurementType : CharacteristicMeasurementBaseType {
        /// <remarks/>
        private string valueField;
        /// <remarks/>
        public string Value {
            get { return this.valueField; }
            set { this.valueField = value; }
        }
    }

    /// <remarks/>
    [Serializable()]
    [DebuggerStepThrough()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [XmlInclude(typeof(UserDefinedTemperatureCharacteristicMeasurementType))]
    public abstract partial class TemperatureCharacteristicMeasurementBaseType : CharacteristicMeasurementBaseType
    {
        /// <remarks/>
        private MeasuredTemperatureValueType valueField;
        /// <remarks/>
        private MeasuredTemperatureValueType maxValueField;
        /// <remarks/>
        private MeasuredTemperatureValueType minValueField;

        /// <remarks/>
        public MeasuredTemperatureValueType Value
        {
            get { return this.valueField; }
            set { this.valueField = value; }
        }

        /// <remarks/>
        public MeasuredTemperatureValueType MaxValue
        {
            get { return this.maxValueField; }
            set { this.maxValueField = value; }
        }

        /// <remarks/>
        public MeasuredTemperatureValueType MinValue
        {
            get { return this.minValueField; }
            set { this.minValueField = value; }
        }
    }
}
