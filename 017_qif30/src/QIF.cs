namespace qif30
{
    using System;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Xml.Serialization;


    [SerializableAttribute()]
    [XmlIncludeAttribute(typeof(MeasureFeatureMethodBaseType))]
    [XmlIncludeAttribute(typeof(UniversalLengthMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(TheodoliteMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ProfileProjectorMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(OtherMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(MicroscopeMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ManualMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(LaserTrackerMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(LaserRadarMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(GageMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ExternalReferenceMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(CoordinateMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ComputedTomographyMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(CalibratedComparatorMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(AutocollimatorMeasureFeatureMethodType))]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public abstract class ActionMethodBaseType
    {
        private ArrayReferenceType chosenResourceIdsField;
        private ArrayReferenceType workInstructionIdsField;
        private AttributesType attributesField;
        private uint idField;
        public ArrayReferenceType ChosenResourceIds
        {
            get
            {
                return chosenResourceIdsField;
            }
            set
            {
                chosenResourceIdsField = value;
            }
        }
        public ArrayReferenceType WorkInstructionIds
        {
            get
            {
                return workInstructionIdsField;
            }
            set
            {
                workInstructionIdsField = value;
            }
        }
        public AttributesType Attributes
        {
            get
            {
                return attributesField;
            }
            set
            {
                attributesField = value;
            }
        }
        [XmlAttribute()]
        public uint id
        {
            get
            {
                return idField;
            }
            set
            {
                idField = value;
            }
        }
    }


    [SerializableAttribute()]
    [XmlIncludeAttribute(typeof(UniversalLengthMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(TheodoliteMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ProfileProjectorMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(OtherMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(MicroscopeMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ManualMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(LaserTrackerMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(LaserRadarMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(GageMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ExternalReferenceMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(CoordinateMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(ComputedTomographyMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(CalibratedComparatorMeasureFeatureMethodType))]
    [XmlIncludeAttribute(typeof(AutocollimatorMeasureFeatureMethodType))]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public abstract class MeasureFeatureMethodBaseType : ActionMethodBaseType
    {
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class ExternalReferenceMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
        private ExternalFileReferencesType externalFileReferencesField;
        public ExternalFileReferencesType ExternalFileReferences
        {
            get
            {
                return externalFileReferencesField;
            }
            set
            {
                externalFileReferencesField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class CoordinateMeasureFeatureMethodType : MeasureFeatureMethodBaseType
    {
        private string numberOfMeasurementPointsField;
        [XmlElementAttribute(DataType = "positiveInteger")]
        public string NumberOfMeasurementPoints
        {
            get
            {
                return numberOfMeasurementPointsField;
            }
            set
            {
                numberOfMeasurementPointsField = value;
            }
        }
    }



    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class ActionMethodsType
    {
        private ActionMethodBaseType[] actionMethodField;
        private uint nField;
        [XmlElementAttribute("AutocollimatorMeasureFeatureMethod", typeof(AutocollimatorMeasureFeatureMethodType))]
        [XmlElementAttribute("CalibratedComparatorMeasureFeatureMethod", typeof(CalibratedComparatorMeasureFeatureMethodType))]
        [XmlElementAttribute("CoordinateMeasureFeatureMethod", typeof(CoordinateMeasureFeatureMethodType))]
        [XmlElementAttribute("ComputedTomographyMeasureFeatureMethod", typeof(ComputedTomographyMeasureFeatureMethodType))]
        [XmlElementAttribute("ExternalReferenceMeasureFeatureMethod", typeof(ExternalReferenceMeasureFeatureMethodType))]
        [XmlElementAttribute("GageMeasureFeatureMethod", typeof(GageMeasureFeatureMethodType))]
        [XmlElementAttribute("LaserRadarMeasureFeatureMethod", typeof(LaserRadarMeasureFeatureMethodType))]
        [XmlElementAttribute("LaserTrackerMeasureFeatureMethod", typeof(LaserTrackerMeasureFeatureMethodType))]
        [XmlElementAttribute("ManualMeasureFeatureMethod", typeof(ManualMeasureFeatureMethodType))]
        [XmlElementAttribute("MicroscopeMeasureFeatureMethod", typeof(MicroscopeMeasureFeatureMethodType))]
        [XmlElementAttribute("ProfileProjectorMeasureFeatureMethod", typeof(ProfileProjectorMeasureFeatureMethodType))]
        [XmlElementAttribute("TheodoliteMeasureFeatureMethod", typeof(TheodoliteMeasureFeatureMethodType))]
        [XmlElementAttribute("UniversalLengthMeasureFeatureMethod", typeof(UniversalLengthMeasureFeatureMethodType))]
        [XmlElementAttribute("OtherMeasureFeatureMethod", typeof(OtherMeasureFeatureMethodType))]
        public ActionMethodBaseType[] ActionMethod
        {
            get
            {
                return actionMethodField;
            }
            set
            {
                actionMethodField = value;
            }
        }
        [XmlAttribute()]
        public uint n
        {
            get
            {
                return nField;
            }
            set
            {
                nField = value;
            }
        }
    }


    [SerializableAttribute()]
    [XmlIncludeAttribute(typeof(VideoInstructionType))]
    [XmlIncludeAttribute(typeof(ImageInstructionType))]
    [XmlIncludeAttribute(typeof(DocumentFileInstructionType))]
    [XmlIncludeAttribute(typeof(TextInstructionType))]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public abstract class WorkInstructionBaseType
    {
        private AttributesType attributesField;
        private uint idField;
        public AttributesType Attributes
        {
            get
            {
                return attributesField;
            }
            set
            {
                attributesField = value;
            }
        }
        [XmlAttribute()]
        public uint id
        {
            get
            {
                return idField;
            }
            set
            {
                idField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class VideoInstructionType : WorkInstructionBaseType
    {
        private ExternalFileReferenceType externalFileField;
        public ExternalFileReferenceType ExternalFile
        {
            get
            {
                return externalFileField;
            }
            set
            {
                externalFileField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class ImageInstructionType : WorkInstructionBaseType
    {
        private ExternalFileReferenceType externalFileField;
        public ExternalFileReferenceType ExternalFile
        {
            get
            {
                return externalFileField;
            }
            set
            {
                externalFileField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class DocumentFileInstructionType : WorkInstructionBaseType
    {
        private ExternalFileReferenceType externalFileField;
        public ExternalFileReferenceType ExternalFile
        {
            get
            {
                return externalFileField;
            }
            set
            {
                externalFileField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class TextInstructionType : WorkInstructionBaseType
    {
        private string textInstructionField;
        public string TextInstruction
        {
            get
            {
                return textInstructionField;
            }
            set
            {
                textInstructionField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class WorkInstructionsType
    {
        private WorkInstructionBaseType[] workInstructionField;
        private uint nField;
        [XmlElementAttribute("TextInstruction", typeof(TextInstructionType))]
        [XmlElementAttribute("DocumentFileInstruction", typeof(DocumentFileInstructionType))]
        [XmlElementAttribute("ImageInstruction", typeof(ImageInstructionType))]
        [XmlElementAttribute("VideoInstruction", typeof(VideoInstructionType))]
        public WorkInstructionBaseType[] WorkInstruction
        {
            get
            {
                return workInstructionField;
            }
            set
            {
                workInstructionField = value;
            }
        }
        [XmlAttribute()]
        public uint n
        {
            get
            {
                return nField;
            }
            set
            {
                nField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class PlanType
    {
        private VersionType versionField;
        private QPIdFullReferenceType rulesUsedQPIdField;
        private QPIdFullReferenceType rulesToUseQPIdField;
        private WorkInstructionsType workInstructionsField;
        private ActionMethodsType actionMethodsField;
        private MeasurandsType measurandsField;
        private LocalVariablesType localVariablesField;
        private ActionGroupBaseType planRootField;
        public VersionType Version
        {
            get
            {
                return versionField;
            }
            set
            {
                versionField = value;
            }
        }
        public QPIdFullReferenceType RulesUsedQPId
        {
            get
            {
                return rulesUsedQPIdField;
            }
            set
            {
                rulesUsedQPIdField = value;
            }
        }
        public QPIdFullReferenceType RulesToUseQPId
        {
            get
            {
                return rulesToUseQPIdField;
            }
            set
            {
                rulesToUseQPIdField = value;
            }
        }
        public WorkInstructionsType WorkInstructions
        {
            get
            {
                return workInstructionsField;
            }
            set
            {
                workInstructionsField = value;
            }
        }
        public ActionMethodsType ActionMethods
        {
            get
            {
                return actionMethodsField;
            }
            set
            {
                actionMethodsField = value;
            }
        }
        public MeasurandsType Measurands
        {
            get
            {
                return measurandsField;
            }
            set
            {
                measurandsField = value;
            }
        }
        public LocalVariablesType LocalVariables
        {
            get
            {
                return localVariablesField;
            }
            set
            {
                localVariablesField = value;
            }
        }
        [XmlElementAttribute("OrderedPlanRoot", typeof(OrderedActionGroupType))]
        [XmlElementAttribute("UnorderedPlanRoot", typeof(UnorderedActionGroupType))]
        [XmlElementAttribute("PartiallyOrderedPlanRoot", typeof(PartiallyOrderedActionGroupType))]
        [XmlElementAttribute("OneOfPlanRoot", typeof(OneOfActionGroupType))]
        [XmlElementAttribute("PickSomePlanRoot", typeof(PickSomeActionGroupType))]
        public ActionGroupBaseType PlanRoot
        {
            get
            {
                return planRootField;
            }
            set
            {
                planRootField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class SimultaneousRequirementGroupsType
    {
        private SimultaneousRequirementGroupType[] simultaneousRequirementGroupField;
        private uint nField;
        [XmlElementAttribute("SimultaneousRequirementGroup")]
        public SimultaneousRequirementGroupType[] SimultaneousRequirementGroup
        {
            get
            {
                return simultaneousRequirementGroupField;
            }
            set
            {
                simultaneousRequirementGroupField = value;
            }
        }
        [XmlAttribute()]
        public uint n
        {
            get
            {
                return nField;
            }
            set
            {
                nField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class AxialDifferentialScaleType
    {
        private decimal xScaleFactorField;
        private UnitVectorType xaxisDirectionField;
        private decimal yScaleFactorField;
        private UnitVectorType yaxisDirectionField;
        private decimal zScaleFactorField;
        private UnitVectorType zaxisDirectionField;
        public decimal XScaleFactor
        {
            get
            {
                return xScaleFactorField;
            }
            set
            {
                xScaleFactorField = value;
            }
        }
        public UnitVectorType XaxisDirection
        {
            get
            {
                return xaxisDirectionField;
            }
            set
            {
                xaxisDirectionField = value;
            }
        }
        public decimal YScaleFactor
        {
            get
            {
                return yScaleFactorField;
            }
            set
            {
                yScaleFactorField = value;
            }
        }
        public UnitVectorType YaxisDirection
        {
            get
            {
                return yaxisDirectionField;
            }
            set
            {
                yaxisDirectionField = value;
            }
        }
        public decimal ZScaleFactor
        {
            get
            {
                return zScaleFactorField;
            }
            set
            {
                zScaleFactorField = value;
            }
        }
        public UnitVectorType ZaxisDirection
        {
            get
            {
                return zaxisDirectionField;
            }
            set
            {
                zaxisDirectionField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class RadialDifferentialScaleType
    {
        private decimal perpendicularScaleFactorField;
        private decimal parallelScaleFactorField;
        private UnitVectorType directionField;
        public decimal PerpendicularScaleFactor
        {
            get
            {
                return perpendicularScaleFactorField;
            }
            set
            {
                perpendicularScaleFactorField = value;
            }
        }
        public decimal ParallelScaleFactor
        {
            get
            {
                return parallelScaleFactorField;
            }
            set
            {
                parallelScaleFactorField = value;
            }
        }
        public UnitVectorType Direction
        {
            get
            {
                return directionField;
            }
            set
            {
                directionField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class UniformScaleType
    {
        private decimal scaleFactorField;
        public decimal ScaleFactor
        {
            get
            {
                return scaleFactorField;
            }
            set
            {
                scaleFactorField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class ScaleType
    {
        private PointType originField;
        private object itemField;
        public PointType Origin
        {
            get
            {
                return originField;
            }
            set
            {
                originField = value;
            }
        }
        [XmlElementAttribute("AxialDifferentialScale", typeof(AxialDifferentialScaleType))]
        [XmlElementAttribute("RadialDifferentialScale", typeof(RadialDifferentialScaleType))]
        [XmlElementAttribute("UniformScale", typeof(UniformScaleType))]
        public object Item
        {
            get
            {
                return itemField;
            }
            set
            {
                itemField = value;
            }
        }
    }


    [SerializableAttribute()]
    [XmlIncludeAttribute(typeof(CharacteristicManufacturingProcessGroupType))]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class CharacteristicGroupType
    {
        private ArrayReferenceType characteristicItemIdsField;
        private string descriptionField;
        private string nameField;
        private QIFReferenceType transformIdField;
        private OtherUnitsType unitsField;
        private ScaleType scaleField;
        private AttributesType attributesField;
        private uint idField;
        public ArrayReferenceType CharacteristicItemIds
        {
            get
            {
                return characteristicItemIdsField;
            }
            set
            {
                characteristicItemIdsField = value;
            }
        }
        public string Description
        {
            get
            {
                return descriptionField;
            }
            set
            {
                descriptionField = value;
            }
        }
        [XmlElementAttribute(DataType = "token")]
        public string Name
        {
            get
            {
                return nameField;
            }
            set
            {
                nameField = value;
            }
        }
        public QIFReferenceType TransformId
        {
            get
            {
                return transformIdField;
            }
            set
            {
                transformIdField = value;
            }
        }
        public OtherUnitsType Units
        {
            get
            {
                return unitsField;
            }
            set
            {
                unitsField = value;
            }
        }
        public ScaleType Scale
        {
            get
            {
                return scaleField;
            }
            set
            {
                scaleField = value;
            }
        }
        public AttributesType Attributes
        {
            get
            {
                return attributesField;
            }
            set
            {
                attributesField = value;
            }
        }
        [XmlAttribute()]
        public uint id
        {
            get
            {
                return idField;
            }
            set
            {
                idField = value;
            }
        }
    }


    [SerializableAttribute()]
    [GeneratedCodeAttribute("xsd", "4.0.30319.1")]
    [DebuggerStepThroughAttribute()]
    [DesignerCategoryAttribute("code")]
    [XmlTypeAttribute(Namespace = "http://qifstandards.org/xsd/qif3")]
    public class CharacteristicManufacturingProcessGroupType : CharacteristicGroupType
    {
        private QIFReferenceType manufacturingProcessIdField;
        public QIFReferenceType ManufacturingProcessId
        {
            get
            {
                return manufacturingProcessIdField;
            }
            set
            {
                manufacturingProcessIdField = value;
            }
        }
    }
}
