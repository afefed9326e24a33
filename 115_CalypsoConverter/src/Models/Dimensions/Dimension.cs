/*
 * Holds one dimension's nominal, tolerance, reference-feature and datum data, together with
 * virtual hooks that a converter calls while turning it into PC-DMIS commands. In this base class
 * most hooks do nothing or return false, empty or null, so a subclass overrides only the steps it
 * needs. toUnitInch rewrites the stored values in place, assuming they are in millimetres.
 * adjustTolerances fills in missing tolerances from the specification limits, then sets the sign
 * of every lower tolerance from a part program setting. As a command generator, the object casts
 * itself to Location and builds a legacy location command.
 */
#region Using Directives

using CalypsoConverter.Extensions;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Feature = CalypsoConverter.Models.Features.Feature;
using StandardType = PcdmisAutomationHelper.GeoTolCommands.StandardType;

#endregion
namespace CalypsoConverter.Models.Dimensions
{
    public class Dimension : IDimension, IPcdCommandGenerator
    {

        #region Properties

        public string ID { get; set; }

        public string PlusExpr { get; set; }

        public string MinusExpr { get; set; }

        public string NominalExpr { get; set; }

        public UnitTypeEnum Units { get; set; }

        public DimensionType DimensionType { get; set; }

        public AxisType AxisType { get; set; }

        public ToleranceZoneShape ToleranceZoneShape { get; set; }

        public List<AxisType> ToleranceZonePlane { get; set; }

        public AxisType ZoneOrientation { get; set; }

        public Orientation Orient { get; set; }

        public string RefFeature1Id { get; set; }

        public Feature RefFeature1 { get; set; }

        public string RefFeature2Id { get; set; }

        public Feature RefFeature2 { get; set; }

        public string RefFeature3Id { get; set; }

        public DimensionDatum PrimaryDatum { get; set; }

        public DimensionDatum SecondaryDatum { get; set; }

        public DimensionDatum TertiaryDatum { get; set; }

        public List<DimensionFeatureInfo> DatumsFeatureInfo { get; set; }

        public double value { get; set; }

        /// <summary>
        /// Null means no tolerance was given; adjustTolerances can then derive it from
        /// UpperSpecificationLimit, and lowertol likewise from LowerSpecificationLimit.
        /// </summary>
        public double? uppertol { get; set; }

        public double? lowertol { get; set; }

        public double? UpperSpecificationLimit { get; set; }

        public double? LowerSpecificationLimit { get; set; }

        public bool Shortest { get; set; }

        public bool UseLegacy { get; set; }

        public StandardType GdtStardard { get; set; }

        public bool PerUnit { get; set; }

        public double? PartialLength { get; set; }

        public double? PartialLength1 { get; set; }

        public double? PartialLength2 { get; set; }

        public double? NoninalAngle { get; set; }

        public DimensionFeatureInfo DimensionFeatureInfo { get; set; }

        public ToleranceZoneType ToleranceZone { get; set; }

        public double? RefLength { get; set; }

        public BorePatternData BorePatternData { get; set; }

        public double? MeasuredValue { get; set; }

        public string Comment { get; set; }

        public List<CompositeTolerance> CompositeTolerances { get; set; }

        public double? Tolerance { get; set; }

        public double? UnequalValue { get; set; }

        public CalypsoAxisType SpaceAxis { get; set; }
        public CalypsoAxisType SecondaryAxis { get; set; }

        public DistanceBetweenTypes Ref1Between { get; set; }
        public DistanceBetweenTypes Ref2Between { get; set; }

        public AngleResultMode AngleResultMode { get; set; }

        public DimLoop DimLoop { get; set; }

        public string CsysMe { get; set; }
        #endregion Properties


        #region Constructors

        /// <summary>
        /// The lists are created here so toUnitInch and adjustTolerances can loop over them without
        /// null checks, and MM is the unit toUnitInch expects to start from.
        /// </summary>
        public Dimension()
        {
            this.DatumsFeatureInfo = new List<DimensionFeatureInfo>();
            this.CompositeTolerances = new List<CompositeTolerance>();
            this.Units = UnitTypeEnum.MM;
        }

        #endregion


        #region Methods

        public virtual void updateRelativeProperties() { }

        public virtual bool isLegacy()
        {
            return this.UseLegacy;
        }

        public virtual bool needsToBeSkipped()
        {
            return false;
        }

        /// <summary>
        /// Converts in place without checking Units, so it must run once, while Units is still MM;
        /// a second call would divide the values again.
        /// </summary>
        public virtual void toUnitInch()
        {
            this.PartialLength = this.PartialLength; //purposely in mm
            this.PartialLength1 = this.PartialLength1; //purposely in mm
            this.PartialLength2 = this.PartialLength2; //purposely in mm
            this.RefLength = this.RefLength.MMToInch();
            this.value = this.value.MMToInch();
            this.MeasuredValue = this.MeasuredValue.MMToInch();
            this.uppertol = this.uppertol.MMToInch();
            this.lowertol = this.lowertol.MMToInch();
            this.UpperSpecificationLimit = this.UpperSpecificationLimit.MMToInch();
            this.LowerSpecificationLimit = this.LowerSpecificationLimit.MMToInch();
            if (DimensionFeatureInfo != null) DimensionFeatureInfo.MMToInch();
            // The null-conditional call skips null entries in the list rather than throwing.
            foreach (DimensionFeatureInfo dimFeatureInfo in this.DatumsFeatureInfo) dimFeatureInfo?.MMToInch();
            this.Units = UnitTypeEnum.INCH;
        }


        public virtual bool needsNewAlnCreatedWithDatums()
        {
            return false;
        }

        /// <summary>
        /// Returns the datum features in primary, secondary, tertiary order and leaves out any that
        /// are null; the three datum properties themselves are dereferenced directly.
        /// </summary>
        public List<Feature> getDatumFeatureList()
        {
            List<Feature> features = new List<Feature>();
            if (this.PrimaryDatum.Feature != null) features.Add(this.PrimaryDatum.Feature);
            if (this.SecondaryDatum.Feature != null) features.Add(this.SecondaryDatum.Feature);
            if (this.TertiaryDatum.Feature != null) features.Add(this.TertiaryDatum.Feature);
            return features;
        }

        public virtual string getAlignmentIdCreatedWithDatums()
        {
            return string.Empty;
        }

        public virtual FeatureAlignment createAlignmentWithDatums(string id)
        {
            return null;
        }

        /// <summary>
        /// Derivation runs before the sign step, so a lower tolerance derived from a limit also
        /// gets the sign treatment.
        /// </summary>
        public virtual void adjustTolerances(PartProgram prg)
        {
            if ((this.uppertol == null) && (this.UpperSpecificationLimit != null))
            {
                // An explicit tolerance wins over the limit. For example, value 10 and
                // UpperSpecificationLimit 10.05 give uppertol 0.05, and LowerSpecificationLimit
                // 9.98 gives lowertol -0.02.
                this.uppertol = this.UpperSpecificationLimit - this.value;
            }
            if ((this.lowertol == null) && (this.LowerSpecificationLimit != null))
            {
                this.lowertol = this.LowerSpecificationLimit - this.value;
            }
            // When this setting is 0, ToShowNegative receives true; the same flag is applied to
            // this dimension, its feature info, the bore pattern info and every datum's info.
            int minusTolShowNeg = prg.PartProgramSettings.MinusTolerancesShowNegative;
            if (lowertol != null)
            {
                var _ltol = ((double)lowertol).ToShowNegative(minusTolShowNeg == 0);
                lowertol = _ltol;
            }
            if (this.DimensionFeatureInfo != null)
            {
                var _ltol = this.DimensionFeatureInfo.LowerTolerance.ToShowNegative(minusTolShowNeg == 0);
                this.DimensionFeatureInfo.LowerTolerance = _ltol;
            }
            if (this.BorePatternData != null && this.BorePatternData.FeatureInfo != null)
            {
                var _ltol = this.BorePatternData.FeatureInfo.LowerTolerance.ToShowNegative(minusTolShowNeg == 0);
                this.BorePatternData.FeatureInfo.LowerTolerance = _ltol;
            }
            foreach (var dimFeatInfo in this.DatumsFeatureInfo)
            {
                dimFeatInfo.LowerTolerance = dimFeatInfo.LowerTolerance.ToShowNegative(minusTolShowNeg == 0);
            }
        }

        public virtual bool needCreateDimensionDependencies()
        {
            return false;
        }

        /// <summary>
        /// The base class returns a new empty list, so callers can iterate the result without a
        /// null check.
        /// </summary>
        public virtual List<IPcdCommandGenerator> createDimensionDependencies(MeasureRoutine measureRoutine)
        {
            List<IPcdCommandGenerator> dependencies = new List<IPcdCommandGenerator>();
            return dependencies;
        }

        /// <summary>
        /// Any dimension with a DimLoop attached reports that it must be replaced.
        /// </summary>
        public virtual bool hasToBeReplaced()
        {
            return this.DimLoop != null;
        }

        /// <summary>
        /// Returns a fresh Dimension with default values; none of this instance's properties are
        /// carried over.
        /// </summary>
        public virtual Dimension Copy()
        {
            return new Dimension();
        }

        /// <summary>
        /// Throws InvalidCastException unless the runtime object is a Location.
        /// </summary>
        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            return PcDmisCommands.CreateLegacyLocation((Location)this);
        }

        /// <summary>
        /// A "[" anywhere in the first or second reference ID counts as a pattern reference, for
        /// example "HOLE[1]"; RefFeature3Id is not examined.
        /// </summary>
        public virtual bool referenceHasPatternFeature()
        {
            return (!string.IsNullOrEmpty(this.RefFeature1Id) && this.RefFeature1Id.Contains("[")) ||
                   (!string.IsNullOrEmpty(this.RefFeature2Id) && this.RefFeature2Id.Contains("["));
        }

        public virtual void updateNominalWithExpression()
        {

        }

        public virtual void renameAfterMerge()
        {
        }

        /// <summary>
        /// Without a loop, the stored ID is returned unchanged. With a loop, RefFeature1Id must be
        /// non-null, because IndexOf is called on it directly.
        /// </summary>
        public string getRefFeature1Id()
        {
            if (this.DimLoop != null)
            {
                // For example, if Bracket were "[" and the ID "PNT[*]", the marker "[*" is found
                // at index 3, and "PNT" is passed to ToFeatureId.
                var loopIndexStartPlace = this.RefFeature1Id.IndexOf(this.DimLoop.Bracket + "*");
                // An index of 0 means the marker starts the ID, leaving no base name, and -1 means
                // it is absent; both cases give an empty string.
                if (loopIndexStartPlace > 0)
                {
                    return this.RefFeature1Id.Substring(0, loopIndexStartPlace).ToFeatureId();
                }
                else
                {
                    return string.Empty;
                }
            }
            else
            {
                return this.RefFeature1Id;
            }
        }


        #endregion Methods
    }
}
