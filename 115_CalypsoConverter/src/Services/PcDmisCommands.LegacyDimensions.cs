/*
 * Converts parsed dimension models (position, distances, form, profile, runout, symmetry, angle,
 * key-in and others) into the legacy dimension objects of the PC-DMIS automation helper library,
 * each returned as an Element. Every method builds one new object with an object initializer,
 * copying the ID, usually the units and the referenced feature IDs, and mapping the model's value,
 * uppertol and lowertol onto a LegacyDimensionTolerances. The methods are static, share no state
 * and can be called in any order. Several of them read PrimaryDatum (and position also reads the
 * secondary and tertiary datums) without a null check, so callers must supply those datums.
 */
using CalypsoConverter.Models.Dimensions;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        #region Create Dimension Objects


        /// <summary>
        /// Builds a true-position dimension against three datums; PrimaryDatum, SecondaryDatum and
        /// TertiaryDatum must all be non-null, or reading their ID throws. Nullable tolerances
        /// collapse to 0, so uppertol null with lowertol 0.05 gives Plus 0 and Minus 0.05.
        /// ReferenceLength comes from RefLength (0 if unset) when DimensionFeatureInfo is null,
        /// otherwise from its ProjectedZone. UseAxisMode is BOTHENDS only when feature info exists
        /// and IsProjectedZoneUsed is true; with no feature info, RefLength null gives
        /// ReferenceLength 0 and AVERAGE.
        /// </summary>
        public static Element CreateLegacyPosition(Position dim)
        {
            var newPosition = new LegacyPosition()
            { 
                ID = dim.ID,
                Display = false,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                RefID1 = dim.PrimaryDatum.ID,
                RefID2 = dim.SecondaryDatum.ID,
                RefID3 = dim.TertiaryDatum.ID,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = ""
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH, 
                Analysis = new LegacyDimensionAnalysis( false, false, 10),
                FitToDatums = true,
                DisplayAsRadius = false,
                PerpendicularToCenterLine = false,
                ReferenceLength = dim.DimensionFeatureInfo==null?dim.RefLength.GetValueOrDefault():dim.DimensionFeatureInfo.ProjectedZone,
                UseAxisMode = dim.DimensionFeatureInfo != null && dim.DimensionFeatureInfo.IsProjectedZoneUsed ? LegacyDimensionPositionUseAxisModeEnum.BOTHENDS : LegacyDimensionPositionUseAxisModeEnum.AVERAGE

            };
            newPosition.AxesOutput = dim.AxesOutput;

            // Adds one library feature-info entry per datum entry, in the same order as
            // DatumsFeatureInfo; an empty list adds nothing, and a null list would throw when
            // enumerated.
            foreach (var refInfo in dim.DatumsFeatureInfo)
            {
                // The fully qualified name picks the helper library's DimensionFeatureInfo type;
                // the boundary symbol is translated to a modifier by the Position model's static
                // converter.
                newPosition.RefsFeatureInfo.Add(new RalraNor.PcdmisAutomationHelper.ClassLibrary.DimensionFeatureInfo()
                {
                    FeatureModifier = Position.convertBoundaySymbolToModifierEnum(refInfo.BoundarySymbol), UpperTol = refInfo.UpperTolerance, LowerTol = refInfo.LowerTolerance, Nominal = refInfo.NominalSize
                });            }
            return newPosition;
        }


        /// <summary>
        /// Builds a 2D distance between up to three referenced features. Orient and RadiusType are
        /// cast from the model's enums by their underlying numbers, so the numbering of the model
        /// enums must match the library enums or the wrong member is chosen silently.
        /// </summary>
        public static Element CreateLegacy2DDistance(Distance dim)
        {

            var newDistance = new PcdmisAutomationHelper.LegacyDimensions.LegacyDimension2DDistance()
            {
                ID = dim.ID,
                Units = dim.Units,
                RefID1 = dim.RefFeature1Id,
                RefID2 = dim.RefFeature2Id,
                RefID3 = dim.RefFeature3Id,
                Orient = (PcdmisAutomationHelper.LegacyDimensions.Orientation)dim.Orient,
                RadiusType = (LegacyDimensionDistanceRadiusTypeEnum)dim.RadiusType,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                }
            };
            return newDistance;
        }


        /// <summary>
        /// Builds a 3D distance using only the first two reference features. DimensionalType is
        /// always ThreeDimensional, Shortest is copied from the model, and RadiusType is cast
        /// numerically as in the 2D variant.
        /// </summary>
        public static Element CreateLegacy3DDistance(Distance dim)
        {

            var newDistance = new PcdmisAutomationHelper.LegacyDimensions.LegacyDimension3DDistance()
            {
                ID = dim.ID,
                Units = dim.Units,
                RefID1 = dim.RefFeature1Id,
                RefID2 = dim.RefFeature2Id,
                DimensionalType = LegacySizeDimensionalTypeEnum.ThreeDimensional,
                Shortest = dim.Shortest,
                RadiusType = (LegacyDimensionDistanceRadiusTypeEnum)dim.RadiusType,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                }
            };
            return newDistance;
        }


        /// <summary>
        /// Builds a flatness check on a single feature. Unlike most other methods here, OutputType
        /// and Display are not set, so the library's defaults apply to them.
        /// </summary>
        public static Element CreateLegacyFlatness(Flatness dim)
        {

            var newDistance = new LegacyFlatness()
            {
                ID = dim.ID,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                }
            };
            return newDistance;
        }



        /// <summary>
        /// Builds a cylindricity check on one feature, with the same tolerance mapping as flatness
        /// but with OutputType explicitly set to BOTH.
        /// </summary>
        public static Element CreatLegacyCylindricity(Cylindricity dim)
        {

            var newDimension = new LegacyCylindricity()
            {
                ID = dim.ID,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH
            };
            return newDimension;
        }

        /// <summary>
        /// Builds a surface profile on one feature. FormType set in the initializer is always
        /// overwritten below, depending on the primary datum, which therefore must be non-null.
        /// </summary>
        public static Element CreateLegacyProfileSurface(Profile dim)
        {

            var newDimension = new LegacyProfileSurface()
            {
                ID = dim.ID,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH,
                Analysis = new LegacyDimensionAnalysis(false, false, 10),
                // determined to move to bestfit for unreferenced objects. 
                FormType = LegacyDimensionProfileFormTypeEnum.FormOnly,
            };
            // A primary datum with an alignment means the profile is evaluated for form and
            // location. Without one, it falls back to form only with a least-squares best fit.
            if (dim.PrimaryDatum.Alignment != null)
            {
                newDimension.FormType = LegacyDimensionProfileFormTypeEnum.FormAndLocation;
            }
            else
            {
                newDimension.FormType = LegacyDimensionProfileFormTypeEnum.FormOnly;
                newDimension.BestfitOptions = LegacyDimensionProfileSurfaceBestfitOptionsEnum.LEAST_SQR;

            }
            return newDimension;
        }


        /// <summary>
        /// Builds a line profile with the same rule as the surface profile: FormAndLocation when
        /// the primary datum has an alignment, otherwise FormOnly with a least-squares best fit,
        /// using the line-specific best-fit enum.
        /// </summary>
        public static Element CreateLegacyProfileLine(Profile dim)
        {

            var newDimension = new LegacyProfileLine()
            {
                ID = dim.ID,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH,
                Analysis = new LegacyDimensionAnalysis(false, false, 10),
                FormType = LegacyDimensionProfileFormTypeEnum.FormOnly,

            };
            if (dim.PrimaryDatum.Alignment != null)
            {
                newDimension.FormType = LegacyDimensionProfileFormTypeEnum.FormAndLocation;
            }
            else
            {
                newDimension.FormType = LegacyDimensionProfileFormTypeEnum.FormOnly;
                newDimension.BestfitOptions = LegacyDimensionProfileLineBestfitOptionsEnum.LEAST_SQR;

            }
            return newDimension;
        }


        /// <summary>
        /// Builds a straightness check on one feature, hidden from display, reporting through
        /// output type BOTH.
        /// </summary>
        public static Element CreateLegacyStraightness(Straightness dim)
        {

            var newDistance = new LegacyStraightness()
            {
                ID = dim.ID,
                Display = false,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH


            };
            return newDistance;
        }


        /// <summary>
        /// Builds a circularity check on one feature. The mapping is identical to straightness
        /// apart from the library type created.
        /// </summary>
        public static Element CreateLegacyCircularity(Circularity dim)
        {

            var newDistance = new LegacyCircularity()
            {
                ID = dim.ID,
                Display = false,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH


            };
            return newDistance;
        }


        /// <summary>
        /// Builds a concentricity check between the measured feature and a second referenced
        /// feature taken from RefFeature2Id, not from a datum.
        /// </summary>
        public static Element CreateLegacyConcentricity(Concentricity dim)
        {

            var newDistance = new LegacyConcentricity()
            {
                ID = dim.ID,
                Display = false,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Feat2 = dim.RefFeature2Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH


            };
            return newDistance;
        }


        /// <summary>
        /// Builds a circular runout of the feature relative to the primary datum, which must be
        /// non-null. Units are always MM, whatever dim.Units holds, so the model's values must
        /// already be in millimetres.
        /// </summary>
        public static Element CreateLegacyCircularRunout(Runout dim)
        {

            var newDistance = new LegacyCircularRunout()
            {
                ID = dim.ID,
                Display = false,
                Units = UnitTypeEnum.MM,
                Feat1 = dim.RefFeature1Id,
                Feat2 = dim.PrimaryDatum.ID,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH


            };
            return newDistance;
        }

        /// <summary>
        /// Same mapping as circular runout but creates a total runout; units are likewise fixed to
        /// MM and Feat2 is the primary datum's ID.
        /// </summary>
        public static Element CreateLegacyTotalRunout(Runout dim)
        {

            var newDistance = new LegacyTotalRunout()
            {
                ID = dim.ID,
                Display = false,
                Units = UnitTypeEnum.MM,
                Feat1 = dim.RefFeature1Id,
                Feat2 = dim.PrimaryDatum.ID,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH
            };
            return newDistance;
        }


        /// <summary>
        /// Turns a manually entered value into a dimensional key-in. A null MeasuredValue becomes
        /// 0. Neither units nor an Axes label are set, unlike the other dimensions in this file.
        /// </summary>
        public static Element CreateDimensionalKeyIn(KeyIn dim) //this is what a key in creates
        {
            var newKeyIn = new DimensionalKeyIn()
            {
                ID = dim.ID,
                MeasuredValue = dim.MeasuredValue.GetValueOrDefault(),
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH

            }; 
            return newKeyIn;
        }


        /// <summary>
        /// Builds a symmetry of the feature relative to the primary datum, which must be non-null.
        /// The nominal is always 0, whatever dim.value holds; only the plus and minus tolerances
        /// are taken from the model.
        /// </summary>
        public static Element CreateLegacySymmetry(Symmetry dim)
        {
            var newSymmetry = new LegacySymmetry()
            {
                ID = dim.ID,
                Display = false,
                Units = dim.Units,
                RefID1 = dim.RefFeature1Id, 
                RefID2 = dim.PrimaryDatum.ID, 
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = 0,  
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH,
                Analysis = new LegacyDimensionAnalysis(false, false, 10)
            };
            return newSymmetry;
        }


        /// <summary>
        /// Builds an angle between two features, with Axes labelled "A" instead of "M".
        /// DimensionalType and ToOrFrom are cast by underlying number from the model enums, and the
        /// supplemental-angle flag is computed by the model's useSupplementalAngle method.
        /// </summary>
        public static Element CreateLegacyAngle(Angle dim)
        {

            var newDistance = new LegacyAngle()
            {
                ID = dim.ID,
                Display = false,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id, 
                Feat2 = dim.RefFeature2Id,
                DimensionalType = (LegacySizeDimensionalTypeEnum)dim.DimensionalType,
                ToOrFrom = (LegacySizeDimensionToOrFromEnum)dim.ToOrFrom, 
                SupplementalAngle = dim.useSupplementalAngle(),
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "A"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH
 
            };
            return newDistance;
        }



        /// <summary>
        /// Builds a coaxiality between the measured feature and the feature in RefFeature2Id. As
        /// with concentricity, the second feature does not come from the datum objects.
        /// </summary>
        public static Element CreateLegacyCoaxiality(Coaxiality dim)
        {

            var newDistance = new LegacyCoaxiality()
            {
                ID = dim.ID,
                Display = false,
                Units = dim.Units,
                Feat1 = dim.RefFeature1Id,
                Feat2 = dim.RefFeature2Id,
                Tolerances = new LegacyDimensionTolerances()
                {
                    Plus = dim.uppertol.GetValueOrDefault(),
                    Minus = dim.lowertol.GetValueOrDefault(),
                    Nominal = dim.value,
                    Axes = "M"
                },
                OutputType = LegacyDimensionOutputTypeEnum.BOTH


            };
            return newDistance;
        }



        #endregion

    }
}
