/*
 * Builds command elements for geometric-tolerance (GeoTol) dimensions and for legacy orientation
 * and location dimensions from the converter's dimension models. Each static method takes one
 * model object and creates one new element. It copies the model's ID, reference feature, datum
 * IDs, units and tolerances into that element and returns it as the shared Element base type. The
 * methods keep no fields of their own and need no call order. Missing nullable tolerances fall
 * back to 0 through ??. Boundary-symbol strings become modifier enums, through
 * convertBoundaySymbolToBoundarySymbolType in the GeoTol builders or by MMC/LMC substring checks
 * in two legacy builders.
 */
using PcdmisAutomationHelper.GeoTolCommands;
using System.Collections.Generic;
using System;
using CalypsoConverter.Models.Dimensions;
using ToleranceZoneType = CalypsoConverter.Models.Dimensions.ToleranceZoneType;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        /// <summary>
        /// Maps a concentricity model onto a GeoTolConcentricity element. PrimaryDatum must be
        /// non-null and DatumsFeatureInfo must hold at least three entries, because indices 0, 1
        /// and 2 are read in the initializer whether or not secondary and tertiary datums exist.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateGeoTolConcentricity(Models.Dimensions.Concentricity dim)
        {
            // ReportDatumSize becomes true when any of the first three datum entries has a
            // non-empty boundary symbol. For example, symbols "", "MMC", "" give true, and three
            // empty strings give false. A missing uppertol gives a segment tolerance of 0.
            var dimGeoTolConcentricity = new PcdmisAutomationHelper.GeoTolCommands.GeoTolConcentricity
            {
                ID = dim.ID,
                StandardType = dim.GdtStardard,

                PrimaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum(dim.PrimaryDatum.ID, convertBoundaySymbolToBoundarySymbolType(dim.DatumsFeatureInfo[0].BoundarySymbol)),                
                Segment1Tolerance = dim.uppertol ?? 0,                                
                ReportDatumSize = !string.IsNullOrEmpty(dim.DatumsFeatureInfo[0].BoundarySymbol) || !string.IsNullOrEmpty(dim.DatumsFeatureInfo[1].BoundarySymbol) || !string.IsNullOrEmpty(dim.DatumsFeatureInfo[2].BoundarySymbol)
                
            };

            // Secondary datum
            if (dim.SecondaryDatum != null)
            {
                // Entry positions in DatumsFeatureInfo follow datum order: 0 is primary, 1 is
                // secondary, 2 is tertiary. So the secondary datum's boundary is read from entry
                // 1.
                dimGeoTolConcentricity.SecondaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum(dim.SecondaryDatum.ID, convertBoundaySymbolToBoundarySymbolType(dim.DatumsFeatureInfo[1].BoundarySymbol));
            }

            // Tertiary datum
            if (dim.TertiaryDatum != null)
            {
                dimGeoTolConcentricity.TertiaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum(dim.TertiaryDatum.ID, convertBoundaySymbolToBoundarySymbolType(dim.DatumsFeatureInfo[2].BoundarySymbol));
            }

            // Datum Tolerances & Boundary Symbol
            var index = 1;
            // index is the 1-based position in DatumsFeatureInfo. The loop walks every entry,
            // including entries whose datum was null above and any entries beyond the third.
            foreach (var featureInfo in dim.DatumsFeatureInfo)
            {
                // Only entries whose converted modifier is not RFS get a DatumTolerance. For
                // example, symbols mapping to RFS, MMC, LMC yield two tolerances, with Index 2 and
                // Index 3.
                if (convertBoundaySymbolToBoundarySymbolType(featureInfo.BoundarySymbol) != PcdmisAutomationHelper.GeoTolCommands.BoundarySymbolType.RFS)
                {
                    dimGeoTolConcentricity.DatumTolerances.Add(new PcdmisAutomationHelper.GeoTolCommands.DatumTolerance
                    {
                        LowerTolerance = featureInfo.LowerTolerance,
                        UpperTolerance = featureInfo.UpperTolerance,
                        Index = index,
                    });
                }
                // Incremented outside the if, so Index records the entry's list position rather
                // than how many tolerances were added.
                index++;
            }

            dimGeoTolConcentricity.RefIDs.Add(dim.RefFeature1Id);
            // The model's unit value is cast directly to PCDLRN.UNITTYPE, so the model's numbering
            // must line up with that enum.
            dimGeoTolConcentricity.Units = (PCDLRN.UNITTYPE)dim.Units;
            dimGeoTolConcentricity.ShowExpanded = true;
            // Every builder in this file asks for output of both kinds: DIMOUTPUT_BOTH here and
            // LegacyDimensionOutputTypeEnum.BOTH in the legacy builders.
            dimGeoTolConcentricity.OutputType = PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            
            dimGeoTolConcentricity.Segment1AnalysisOption.IsReportTextual = false;
            // Off by default. It is switched on only when the model describes the dimensioned
            // feature's own size.
            dimGeoTolConcentricity.EnableDFOutput = false;
            if(dim.DimensionFeatureInfo != null)
            {
                dimGeoTolConcentricity.EnableDFOutput = true;
                // With feature info present, the segment boundary and the size tolerances come
                // from it. Without it, these fields keep whatever the new element holds.
                dimGeoTolConcentricity.Segment1Boundary = convertBoundaySymbolToBoundarySymbolType(dim.DimensionFeatureInfo.BoundarySymbol);
                dimGeoTolConcentricity.Size.SizeUpperTolerance = dim.DimensionFeatureInfo.UpperTolerance;
                dimGeoTolConcentricity.Size.SizeLowerTolerance = dim.DimensionFeatureInfo.LowerTolerance;
            }

            return dimGeoTolConcentricity;

        }

        /// <summary>
        /// Builds a circular runout that references the feature and two datums. Both PrimaryDatum
        /// and SecondaryDatum must be non-null, since both IDs are read without a check. Datums are
        /// passed as plain ID strings rather than GeoTolDatum objects. Datum-size reporting and
        /// feature-size output are both off.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateGeoTolCircularRunout(Models.Dimensions.Runout dim)
        {
            var dimGeoTolCircularRunout = new PcdmisAutomationHelper.GeoTolCommands.GeoTolCircularRunout
            {
                ID = dim.ID,
                RefIDs = new List<string> { dim.RefFeature1Id },
                PrimaryDatum = dim.PrimaryDatum.ID,
                SecondaryDatum = dim.SecondaryDatum.ID,
                ReportDatumSize = false,
                StandardType = dim.GdtStardard,
                ShowExpanded = true,
                EnableDFOutput = false,
                Units = (PCDLRN.UNITTYPE)dim.Units,
                OutputType = PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH,
                Segment1Tolerance = dim.uppertol ?? 0
            };
            
            return dimGeoTolCircularRunout;
        }

        /// <summary>
        /// Same shape as the circular runout builder but with only the primary datum. A secondary
        /// datum on the model is not read, so it may be null here.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateGeoTolTotalRunout(Models.Dimensions.Runout dim)
        {
            var dimGeoTolTotalRunout = new PcdmisAutomationHelper.GeoTolCommands.GeoTolTotalRunout
            {
                ID = dim.ID,
                RefIDs = new List<string> { dim.RefFeature1Id },
                PrimaryDatum = dim.PrimaryDatum.ID,
                ReportDatumSize = false,
                StandardType = dim.GdtStardard,
                ShowExpanded = true,
                EnableDFOutput = false,
                Units = (PCDLRN.UNITTYPE)dim.Units,
                OutputType = PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH,
                Segment1Tolerance = dim.uppertol ?? 0
            };

            return dimGeoTolTotalRunout;
        }

        /// <summary>
        /// Builds a symmetry dimension against primary and secondary datums, both of which must be
        /// non-null. PositionSegment is fixed to MEDIA_POINT whatever the model holds.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateGeolTolSymmetry(Models.Dimensions.Symmetry dim)
        {
            var dimGeoTolSymmetry = new PcdmisAutomationHelper.GeoTolCommands.GeoTolSymmetry
            {
                ID = dim.ID,
                PrimaryDatum = dim.PrimaryDatum.ID,
                SecondaryDatum = dim.SecondaryDatum.ID,
                Units = (PCDLRN.UNITTYPE)dim.Units,
                StandardType = dim.GdtStardard,
                ShowExpanded = true,
                OutputType = PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH,
                Segment1Tolerance = dim.uppertol ?? 0,
                PositionSegment = PositionSegment.MEDIA_POINT
                
            };

            // Textual reporting is turned off after construction, matching the concentricity
            // builder.
            dimGeoTolSymmetry.Segment1AnalysisOption.IsReportTextual = false;
            dimGeoTolSymmetry.RefIDs.Add(dim.RefFeature1Id);
            
            return dimGeoTolSymmetry;
        }

        /// <summary>
        /// Builds a line profile with one segment that holds the zone size and three datums.
        /// PrimaryDatum, SecondaryDatum and TertiaryDatum must all be non-null, because each ID is
        /// read without a check. The zone comes from dim.Tolerance, not uppertol.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateGeoTolProfileLine(Models.Dimensions.Profile dim)
        {
            // Datums here live on the segment, not on the element as in the concentricity builder,
            // and the display is set to the datum reference frame.
            PcdmisAutomationHelper.GeoTolCommands.GeoTolLineProfile dimProfile = new PcdmisAutomationHelper.GeoTolCommands.GeoTolLineProfile
            {
                ID = dim.ID,                
                DisplayType = PcdmisAutomationHelper.GeoTolCommands.AlignmentType.DatumReferenceFrame,
                StandardType = dim.GdtStardard,
                
            };

            dimProfile.RefIDs.Add(dim.RefFeature1Id);           
            dimProfile.Units = (PCDLRN.UNITTYPE)dim.Units;
            dimProfile.ShowExpanded = true;
            dimProfile.OutputType = PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;

            // A missing Tolerance gives a zone of 0.
            var profileSegment1 = new PcdmisAutomationHelper.GeoTolCommands.GeoTolProfileSegment
            {
                Tolerance = dim.Tolerance ?? 0
            };
            profileSegment1.PrimaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum
            {
                Name = dim.PrimaryDatum.ID
            };
            profileSegment1.SecondaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum
            {
                Name = dim.SecondaryDatum.ID
            };
            profileSegment1.TertiaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum
            {
                Name = dim.TertiaryDatum.ID
            };

            // Only this one segment is added, so each call yields a single-segment profile.
            dimProfile.Segments.Add(profileSegment1);

            return dimProfile;
        }

        /// <summary>
        /// Same construction as CreateGeoTolProfileLine, with the same need for all three datums.
        /// It adds IterateAndRePierceCAD set to false and handles an unequal zone.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateGeoTolProfileSurface(Models.Dimensions.Profile dim)
        { 
            PcdmisAutomationHelper.GeoTolCommands.GeoTolSurfaceProfile dimProfile = new PcdmisAutomationHelper.GeoTolCommands.GeoTolSurfaceProfile
            {
                ID = dim.ID,
                DisplayType = PcdmisAutomationHelper.GeoTolCommands.AlignmentType.DatumReferenceFrame,
                StandardType = dim.GdtStardard,
                IterateAndRePierceCAD = false

            };

            dimProfile.RefIDs.Add(dim.RefFeature1Id);
            dimProfile.Units = (PCDLRN.UNITTYPE)dim.Units;
            dimProfile.ShowExpanded = true;
            dimProfile.OutputType = PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;

            var profileSegment1 = new PcdmisAutomationHelper.GeoTolCommands.GeoTolProfileSegment
            {
                Tolerance = dim.Tolerance ?? 0
            };
            profileSegment1.PrimaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum
            {
                Name = dim.PrimaryDatum.ID
            };
            profileSegment1.SecondaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum
            {
                Name = dim.SecondaryDatum.ID
            }; 
            profileSegment1.TertiaryDatum = new PcdmisAutomationHelper.GeoTolCommands.GeoTolDatum
            {
                Name = dim.TertiaryDatum.ID
            };
            

            // Only ToleranceZoneType.Unequal switches the segment to U_UZ; other zone types keep
            // the segment as built. A null UnequalValue gives 0, so Tolerance 0.2 with no
            // UnequalValue becomes a 0.2 zone with an unequal offset of 0.
            if(dim.ToleranceZone == ToleranceZoneType.Unequal)
            {
                profileSegment1.UnequallyDisposedOrDynamicProfile = PcdmisAutomationHelper.GeoTolCommands.UnequallyDisposedOrDynamicProfile.U_UZ;
                profileSegment1.UnequallyDisposedZone = dim.UnequalValue ?? 0;
            }

            dimProfile.Segments.Add(profileSegment1);

            return dimProfile;
        }                

        /// <summary>
        /// Builds a legacy perpendicularity between the measured feature (RefID1) and the primary
        /// datum (RefID2); secondary and tertiary datums are not used. Plus comes from uppertol and
        /// Minus from lowertol, each defaulting to 0, with nominal 0 and Axes "M". Both feature
        /// modifiers start as NONE.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateLegacyPerpendicularity(Perpendicularity dim)
        {
            var legacyDimensionPerpendicularity = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyPerpendicularity();

            legacyDimensionPerpendicularity.ID = dim.ID;
            legacyDimensionPerpendicularity.Display = false;
            legacyDimensionPerpendicularity.Units = dim.Units;
            legacyDimensionPerpendicularity.RefID1 = dim.RefFeature1Id;
            legacyDimensionPerpendicularity.RefID2 = dim.PrimaryDatum.ID;
            legacyDimensionPerpendicularity.RefID1FeatureModifier = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE;
            legacyDimensionPerpendicularity.RefID2FeatureModifier = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE;
            // A missing RefLength gives an extend length of 0.
            legacyDimensionPerpendicularity.ExtendLength = dim.RefLength ?? 0;                                                              
            legacyDimensionPerpendicularity.Tolerances = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionTolerances { Plus = dim.uppertol ?? 0, Minus = dim.lowertol ?? 0, Nominal = 0, Axes = "M" };
            legacyDimensionPerpendicularity.OutputType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionOutputTypeEnum.BOTH;
            legacyDimensionPerpendicularity.Analysis = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionAnalysis(false, false, 10);

            if (dim.DimensionFeatureInfo != null)
            {
                // Upper-casing makes the match case-insensitive. BoundarySymbol must be non-null
                // whenever DimensionFeatureInfo is present, since ToUpper is called on it
                // directly.
                string boundaySymbol = dim.DimensionFeatureInfo.BoundarySymbol.ToUpper();
                // MMC is tested first, so a symbol containing both strings maps to MMC. For
                // example, "lmc" becomes "LMC" and maps to LMC, while "RFS" maps to NONE. Only
                // RefID1 can get a modifier; RefID2 stays NONE.
                legacyDimensionPerpendicularity.RefID1FeatureModifier = boundaySymbol.Contains("MMC") ? RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.MMC : boundaySymbol.Contains("LMC") ? RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.LMC : RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE;
                // Diameter tolerances are copied only for MMC or LMC. With NONE they keep the
                // element's own values.
                if (legacyDimensionPerpendicularity.RefID1FeatureModifier != RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE)
                {
                    legacyDimensionPerpendicularity.DiameterPlusTol = dim.DimensionFeatureInfo.UpperTolerance;
                    legacyDimensionPerpendicularity.DiameterMinusTol = dim.DimensionFeatureInfo.LowerTolerance;
                }               
            }
            return legacyDimensionPerpendicularity;
        }

        /// <summary>
        /// Mirrors CreateLegacyPerpendicularity step for step, including the MMC/LMC handling and
        /// its null requirements. Only the element type it creates differs.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateLegacyParallelism(Parallelism dim)
        {
            var legacyDimensionParallelism = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyParallelism();

            legacyDimensionParallelism.ID = dim.ID;
            legacyDimensionParallelism.Display = false;
            legacyDimensionParallelism.Units = dim.Units;
            legacyDimensionParallelism.RefID1 = dim.RefFeature1Id;
            legacyDimensionParallelism.RefID2 = dim.PrimaryDatum.ID;
            legacyDimensionParallelism.RefID1FeatureModifier = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE;
            legacyDimensionParallelism.RefID2FeatureModifier = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE;
            legacyDimensionParallelism.ExtendLength = dim.RefLength ?? 0;
            legacyDimensionParallelism.Tolerances = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionTolerances { Plus = dim.uppertol ?? 0, Minus = dim.lowertol ?? 0, Nominal = 0, Axes = "M" };
            legacyDimensionParallelism.OutputType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionOutputTypeEnum.BOTH;
            legacyDimensionParallelism.Analysis = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionAnalysis(false, false, 10);

            if (dim.DimensionFeatureInfo != null)
            {
                string boundaySymbol = dim.DimensionFeatureInfo.BoundarySymbol.ToUpper();
                legacyDimensionParallelism.RefID1FeatureModifier = boundaySymbol.Contains("MMC") ? RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.MMC : boundaySymbol.Contains("LMC") ? RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.LMC : RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE;
                if (legacyDimensionParallelism.RefID1FeatureModifier != RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionFeatureModifierEnum.NONE)
                {
                    legacyDimensionParallelism.DiameterPlusTol = dim.DimensionFeatureInfo.UpperTolerance;
                    legacyDimensionParallelism.DiameterMinusTol = dim.DimensionFeatureInfo.LowerTolerance;
                }
            }

            return legacyDimensionParallelism;
        }

        /// <summary>
        /// Unlike the other orientation builders, this one fills Feat1/Feat2 instead of
        /// RefID1/RefID2 and sets no feature modifiers and no Analysis. The tolerance nominal is
        /// the model's value rather than 0.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateLegacyAngularity(Angularity dim)
        {
            var legacyDimensionAngle = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyAngularity();

            legacyDimensionAngle.ID = dim.ID;
            legacyDimensionAngle.Display = false;
            legacyDimensionAngle.Units = dim.Units;
            legacyDimensionAngle.Feat1 = dim.RefFeature1Id;
            legacyDimensionAngle.Feat2 = dim.PrimaryDatum.ID;
            // NominalAngle comes from the model's NoninalAngle and falls back to 0 when missing.
            legacyDimensionAngle.NominalAngle = dim.NoninalAngle ?? 0;
            legacyDimensionAngle.RefLength = dim.RefLength ?? 0;
            legacyDimensionAngle.Tolerances =
                new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionTolerances
                {
                    Plus = dim.uppertol ?? 0,
                    Minus = dim.lowertol ?? 0,
                    Nominal = dim.value,
                    Axes = "M"
                };
            legacyDimensionAngle.OutputType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionOutputTypeEnum.BOTH;


            return legacyDimensionAngle;
        }

        /// <summary>
        /// Produces one legacy location element with one output axis per item in dim.AxesInfo, kept
        /// in that order; an empty list leaves AxesOutput empty. The element-level tolerances take
        /// the model's overall value and limits, while each axis carries its own numbers and
        /// expressions.
        /// </summary>
        public static RalraNor.PcdmisAutomationHelper.ClassLibrary.Element CreateLegacyLocation(Location dim)
        {
            string refId1 = dim.RefFeature1Id;
            string axisName = "";
            var axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.None;

            var legacyDimensionLocation = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyLocation();
            
            legacyDimensionLocation.ID = dim.ID;
            legacyDimensionLocation.Display = false;
            legacyDimensionLocation.Units = dim.Units;
            legacyDimensionLocation.Feat1 = refId1;
            // HalfAngle follows the model's top-level AxisType, separately from the per-axis
            // entries built below.
            legacyDimensionLocation.HalfAngle = dim.AxisType == AxisType.HALFA ? true : false;
            legacyDimensionLocation.Tolerances = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionTolerances
            {
                Nominal = dim.value,
                Plus = dim.uppertol ?? 0,
                Minus = dim.lowertol ?? 0
            };
            legacyDimensionLocation.OutputType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionOutputTypeEnum.BOTH;
            legacyDimensionLocation.Analysis = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionAnalysis(false, false, 10);
            legacyDimensionLocation.AxesOutput = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisCollection();

            foreach (var axisInfo in dim.AxesInfo)
            {
                switch (axisInfo.AxisType)
                {
                    case AxisType.A:
                        axisName = "A";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.A;
                        break;
                    // HALFA is labelled "A/2" but uses the A axis type.
                    case AxisType.HALFA:
                        axisName = "A/2";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.A;
                        break;
                    case AxisType.Z:
                        axisName = "Z";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.Z;
                        break;
                    case AxisType.X:
                        axisName = "X";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.X;
                        break;
                    case AxisType.Y:
                        axisName = "Y";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.Y;
                        break;
                    case AxisType.D:
                        axisName = "D";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.D;
                        break;
                    case AxisType.R:
                        axisName = "R";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.R;
                        break;
                    case AxisType.T:
                        axisName = "T";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.T;
                        break;
                    // Form axes depend on the reference feature's geometry, so RefFeature1 must be
                    // non-null whenever AxesInfo contains a Form entry. Lines give straightness,
                    // planes flatness, points T, and circles, cylinders, cones and spheres
                    // roundness.
                    case AxisType.Form:
                        var featureType = dim.RefFeature1.FeatureType;
                        switch (featureType)
                        {
                            case Models.FeatureType.Line:
                            case Models.FeatureType.Line3d:
                                axisName = "ST";
                                axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.STRAIGHTNESS;
                                break;

                            case Models.FeatureType.Plane:
                                axisName = "FL";
                                axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.FLATNESS;
                                break;

                            case Models.FeatureType.Point:
                                axisName = "T";
                                axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.T;
                                break;

                            case Models.FeatureType.Circle:
                            case Models.FeatureType.Cylinder:
                            case Models.FeatureType.Cone:
                            case Models.FeatureType.Sphere:
                                axisName = "RN";
                                axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.ROUNDNESS;
                                break;

                        }
                        break;
                    // Any axis type not named above, for example one added to AxisType later,
                    // falls back to L.
                    default:
                        axisName = "L";
                        axisType = RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisTypeEnum.L;
                        break;
                }

                // Copies both the numeric tolerances, with missing values becoming 0, and the
                // expression strings, so each axis carries its values and their source expressions
                // side by side.
                var legacyDimensionLocationAxisInfo = new RalraNor.PcdmisAutomationHelper.ClassLibrary.LegacyDimensionLocationAxisInfo
                {
                    Name = axisName,
                    Type = axisType,
                    PlusTol = axisInfo.uppertol ?? 0,
                    MinusTol = axisInfo.lowertol ?? 0,
                    NominalExpr = axisInfo.valueExpr,
                    PlusExpr = axisInfo.uppertolExpr,
                    MinusExpr = axisInfo.lowertolExpr,
                    Nominal = axisInfo.value
                };
                legacyDimensionLocation.AxesOutput.Add(legacyDimensionLocationAxisInfo);
            }

            return legacyDimensionLocation;
        }
    }
}
