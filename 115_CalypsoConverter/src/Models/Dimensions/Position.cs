/*
 * Models a position dimension whose output rows (AxesOutput) are rebuilt from the tolerance zone
 * shape and the feature size data. updateRelativeProperties rebuilds the rows,
 * updateNominalWithExpression then points each row's nominal at the referenced feature, and
 * adjustTolerances formats each row's minus tolerance before CreateElement picks the legacy or
 * geometric tolerance builder. In legacy mode with bore pattern data, createDimensionDependencies
 * produces one clone per pattern feature, and the dimension's datum features form an alignment
 * that references the pattern's features.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Element = RalraNor.PcdmisAutomationHelper.ClassLibrary.Element;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Models.Dimensions
{
    public class Position : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// When the dimension is not legacy and has no composite tolerances, it is skipped.
        /// </summary>
        public bool IsCompositeTolerance { get; set; }
        /// <summary>
        /// Rows built by manageAxesOutput: the zone axes first, then DF if there is feature size
        /// data, and TP last.
        /// </summary>
        public LegacyDimensionPositionAxisCollection AxesOutput { get; set; }

        public Position()
        {
            this.AxesOutput = new LegacyDimensionPositionAxisCollection();
        }
        /// <summary>
        /// The datum list is new but holds the same entries, and AxesOutput holds the same row
        /// objects as the source; ID, RefFeature1Id, BorePatternData and DimensionFeatureInfo are
        /// not copied.
        /// </summary>
        public Position(Position pos)
        {
            this.Units = pos.Units;
            this.DimensionType = pos.DimensionType;
            this.AxisType = pos.AxisType;
            ToleranceZoneShape = pos.ToleranceZoneShape;
            ToleranceZonePlane = pos.ToleranceZonePlane;
            uppertol = pos.uppertol;
            lowertol = pos.lowertol;
            UseLegacy = pos.UseLegacy;
            GdtStardard = pos.GdtStardard;
            ToleranceZone = pos.ToleranceZone;

            DatumsFeatureInfo = new List<DimensionFeatureInfo>();
            DatumsFeatureInfo.AddRange(pos.DatumsFeatureInfo);

            PrimaryDatum = pos.PrimaryDatum;
            SecondaryDatum = pos.SecondaryDatum;
            TertiaryDatum = pos.TertiaryDatum;

            AxesOutput = new LegacyDimensionPositionAxisCollection();
            AxesOutput.AddRange(pos.AxesOutput);
        }
        /// <summary>
        /// The constructor has already added the source's axis entries; this replaces them with
        /// independent copies, so the copy holds every axis once.
        /// </summary>
        public override Dimension Copy()
        {
            Position ret = new Position(this);
            ret.AxesOutput.Clear();
            foreach (LegacyDimensionPositionAxisInfo info in AxesOutput)
                ret.AxesOutput.Add(new LegacyDimensionPositionAxisInfo(info));

            return ret;
        }

        /// <summary>
        /// The text is upper-cased first, so "lmc" maps to LMC; MMC is checked before LMC, null or
        /// empty gives NONE, and any other text gives RFS.
        /// </summary>
        public static LegacyDimensionFeatureModifierEnum convertBoundaySymbolToModifierEnum(string boundarySymbol)
        {
            if (string.IsNullOrEmpty(boundarySymbol))
            {
                return LegacyDimensionFeatureModifierEnum.NONE; //Return the default value
            }

            string boundarySymbolTemp = boundarySymbol.ToUpper();
            if (boundarySymbolTemp.Contains("MMC"))
            {
                return LegacyDimensionFeatureModifierEnum.MMC;
            }
            else if (boundarySymbolTemp.Contains("LMC"))
            {
                return LegacyDimensionFeatureModifierEnum.LMC;
            }
            return LegacyDimensionFeatureModifierEnum.RFS;
        }
        /// <summary>
        /// Example: a diametric zone on X and Y with feature info gives the rows X, Y, DF and TP,
        /// each zone row using the dimension's tolerances and 0 for any tolerance that is missing.
        /// </summary>
        private void manageAxesOutput()
        {
            // A spherical zone adds whichever of X, Y and Z is missing from the zone plane list,
            // so repeated calls add no duplicates.
            if (ToleranceZoneShape == ToleranceZoneShape.Spherical)
            {
                if (!ToleranceZonePlane.Contains(AxisType.X))
                    ToleranceZonePlane.Add(AxisType.X);
                if (!ToleranceZonePlane.Contains(AxisType.Y))
                    ToleranceZonePlane.Add(AxisType.Y);
                if (!ToleranceZonePlane.Contains(AxisType.Z))
                    ToleranceZonePlane.Add(AxisType.Z);
            }

            // Clearing first lets each call rebuild the rows from scratch instead of adding to
            // them.
            AxesOutput.Clear();
            double upperTol = uppertol.GetValueOrDefault(0);
            double lowerTol = lowertol.GetValueOrDefault(0);

            List<AxisType> axisList = new List<AxisType>();
            // A planar zone gives one row for ZoneOrientation; any other shape gives no axis rows,
            // only DF and TP.
            if (ToleranceZoneShape == ToleranceZoneShape.Diametric || ToleranceZoneShape == ToleranceZoneShape.Spherical)
            {
                axisList.AddRange(ToleranceZonePlane);
            }
            else if (ToleranceZoneShape == ToleranceZoneShape.Planar)
            {
                axisList.Add(ZoneOrientation);
            }

            foreach (AxisType axis in axisList)
            {
                // Zone axes other than X, Y and Z add no row.
                switch (axis)
                {
                    case AxisType.X:
                        LegacyDimensionPositionAxisInfo xAxis = new LegacyDimensionPositionAxisInfo("X", LegacyDimensionPositionAxisTypeEnum.X, upperTol, lowerTol);
                        AxesOutput.Add(xAxis);
                        break;
                    case AxisType.Y:
                        LegacyDimensionPositionAxisInfo yAxis = new LegacyDimensionPositionAxisInfo("Y", LegacyDimensionPositionAxisTypeEnum.Y, upperTol, lowerTol);
                        AxesOutput.Add(yAxis);
                        break;
                    case AxisType.Z:
                        LegacyDimensionPositionAxisInfo zAxis = new LegacyDimensionPositionAxisInfo("Z", LegacyDimensionPositionAxisTypeEnum.Z, upperTol, lowerTol);
                        AxesOutput.Add(zAxis);
                        break;

                }

            }

            LegacyDimensionPositionAxisInfo tpAxis = new LegacyDimensionPositionAxisInfo("TP", LegacyDimensionPositionAxisTypeEnum.TP, upperTol, lowerTol);

            // The bore pattern's feature info takes priority over the dimension's own.
            DimensionFeatureInfo featureInfo = BorePatternData == null ? DimensionFeatureInfo : BorePatternData.FeatureInfo;
            if (featureInfo != null)
            {
                tpAxis.FeatureModifier = convertBoundaySymbolToModifierEnum(featureInfo.BoundarySymbol);

                // The DF row takes its tolerances and nominal from the feature size data, not from
                // the position tolerance.
                LegacyDimensionPositionAxisInfo dfAxis = new LegacyDimensionPositionAxisInfo("DF", LegacyDimensionPositionAxisTypeEnum.DF, featureInfo.UpperTolerance, featureInfo.LowerTolerance);
                dfAxis.Nominal = featureInfo.NominalSize;
                AxesOutput.Add(dfAxis);
            }
            else
            {
                // Without feature size data, TP is regardless of feature size and no DF row is
                // added.
                tpAxis.FeatureModifier = LegacyDimensionFeatureModifierEnum.RFS;
            }

            AxesOutput.Add(tpAxis);
        }
        public override void updateRelativeProperties()
        {
            manageAxesOutput();
        }
        public override void updateNominalWithExpression()
        {
            // Each row's nominal becomes "<RefFeature1Id>.<suffix>"; for example, "CIR1" with a DF
            // row gives "CIR1.TDIAM".
            foreach (LegacyDimensionPositionAxisInfo info in AxesOutput)
            {
                String rd = String.Empty;
                switch (info.Type)
                {
                    case LegacyDimensionPositionAxisTypeEnum.Z:
                        rd = "TZ"; break;
                    case LegacyDimensionPositionAxisTypeEnum.X:
                        rd = "TX"; break;
                    case LegacyDimensionPositionAxisTypeEnum.Y:
                        rd = "TY"; break;
                    case LegacyDimensionPositionAxisTypeEnum.PANG:
                        rd = "TPA"; break;
                    case LegacyDimensionPositionAxisTypeEnum.DF:
                        rd = "TDIAM"; break;
                    case LegacyDimensionPositionAxisTypeEnum.PRAD:
                        rd = "TPR"; break;
                }

                info.NominalExpression = RefFeature1Id + "." + rd;
            }
        }


        public override bool needsNewAlnCreatedWithDatums()
        {
            return UseLegacy && BorePatternData != null;
        }
        /// <summary>
        /// For example, ID "POS1" gives "POS1_Aln".
        /// </summary>
        public override string getAlignmentIdCreatedWithDatums()
        {
            return ID + "_Aln";
        }
        /// <summary>
        /// Returns null when there are no datum features; otherwise the alignment starts from the
        /// primary datum feature's alignment and references the bore pattern's features.
        /// </summary>
        public override FeatureAlignment createAlignmentWithDatums(string id)
        {
            List<Feature> features = getDatumFeatureList();
            if (features.Count < 1)
                return null;
            else
                return new FeatureAlignment
                {
                    ID = id,
                    RefSys = PrimaryDatum.Feature.Geo.RecallCsy,
                    AlnFeatures = features,
                    RefIds = BorePatternData.Features
                };
        }
        public override bool needsToBeSkipped()
        {
            return !UseLegacy && IsCompositeTolerance && CompositeTolerances.Count < 1;
        }


        public override bool needCreateDimensionDependencies()
        {
            return true;
        }
        public override bool hasToBeReplaced()
        {
            // && binds tighter than ||, so this means legacy with a bore pattern, or any loop.
            return UseLegacy && BorePatternData != null || DimLoop != null;
        }
        /// <summary>
        /// Outside legacy mode, or without a bore pattern, the list is empty. Each clone is named
        /// ID_feature, gets its own copy of the pattern's feature info, and has its rows rebuilt
        /// for that feature.
        /// </summary>
        public override List<IPcdCommandGenerator> createDimensionDependencies(MeasureRoutine measureRoutine)
        {
            List<IPcdCommandGenerator> ret = new List<IPcdCommandGenerator>();

            if (UseLegacy)
            {
                if (BorePatternData != null)
                {
                    foreach (var f in BorePatternData.Features)
                    {
                        var clonet = new Position(this)
                        {
                            ID = this.ID + "_" + f,
                            RefFeature1Id = f,
                            UseLegacy = true,
                            DimensionFeatureInfo = BorePatternData.FeatureInfo == null ? null : new DimensionFeatureInfo(BorePatternData.FeatureInfo)
                        };

                        clonet.manageAxesOutput();
                        ret.Add(clonet);
                    }
                }
            }

            return ret;
        }
        /// <summary>
        /// False when either side has no bore pattern data; pos2 must not be null.
        /// </summary>
        public bool hasSameBorePatternDataWith(Position pos2)
        {
            return BorePatternData != null && pos2.BorePatternData != null && BorePatternData.hasSameFeaturesWith(pos2.BorePatternData);
        }
        public override void adjustTolerances(PartProgram prg)
        {
            // The base tolerances are adjusted first, then each row's minus tolerance is formatted
            // by the same setting.
            base.adjustTolerances(prg);

            int dMinusTolerancesShowNegative_control = prg.PartProgramSettings.MinusTolerancesShowNegative;
            foreach (LegacyDimensionPositionAxisInfo info in AxesOutput)
            {
                info.MinusTol = info.MinusTol.ToShowNegative(dMinusTolerancesShowNegative_control == 0);
            }
        }
        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            // Row tolerances are formatted before either builder reads them.
            adjustTolerances(prg);
            if (!this.UseLegacy)
            {
                return PcDmisCommands.CreateGeoTolPosition(this);
            }
            else
            {
                return PcDmisCommands.CreateLegacyPosition(this);
            }
        }
    }
}
