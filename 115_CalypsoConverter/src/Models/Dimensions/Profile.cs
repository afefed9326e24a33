/*
 * Models line and surface profile dimensions. updateRelativeProperties forces line profiles to
 * legacy, derives legacy upper and lower tolerances from the total zone, and shifts the unequal
 * zone value for ISO geometric tolerances. Legacy profiles also need a datum alignment whose ID
 * and reference list come from the datum features and the one or two referenced features.
 * CreateElement picks one of four builders from the profile type and the legacy flag.
 */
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
    public class Profile : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// The copy gets an empty ID and shares the datum objects with the original.
        /// </summary>
        public override Dimension Copy()
        {
            return new Profile()
            {
                ID = "",
                UseLegacy = this.UseLegacy,
                DimensionType = this.DimensionType,
                Units = this.Units,
                GdtStardard = this.GdtStardard,
                RefFeature1Id = this.RefFeature1Id,
                RefFeature2Id = this.RefFeature2Id,
                uppertol = this.uppertol,
                lowertol = this.lowertol,
                value = this.value,
                Tolerance = this.Tolerance,
                ToleranceZone = this.ToleranceZone,
                UnequalValue = this.UnequalValue,
                PrimaryDatum = this.PrimaryDatum,
                SecondaryDatum = this.SecondaryDatum,
                TertiaryDatum = this.TertiaryDatum
            };
        }

        public override bool needsNewAlnCreatedWithDatums()
        {
            return this.UseLegacy;
        }

        /// <summary>
        /// Returns an empty string when there are no datum features; for example, datums PLN1 and
        /// PLN2 with features SURF1 and SURF2 give "Aln_PLN1_PLN2_SURF1_SURF2".
        /// </summary>
        public override string getAlignmentIdCreatedWithDatums()
        {
            List<Feature> features = getDatumFeatureList();
            if (features.Count < 1)
                return String.Empty;

            string ret = "Aln";
            foreach (Feature f in features)
            {
                ret += "_" + f.ID;
            }

            ret += "_" + RefFeature1Id;

            if (!String.IsNullOrEmpty(RefFeature2Id))
                ret += "_" + RefFeature2Id;

            return ret;
        }
        /// <summary>
        /// Returns null when there are no datum features; the references are RefFeature1Id and, if
        /// it is set, RefFeature2Id.
        /// </summary>
        public override FeatureAlignment createAlignmentWithDatums(string id)
        {
            List<Feature> features = getDatumFeatureList();
            if (features.Count < 1)
                return null;

            FeatureAlignment ret = new FeatureAlignment
            {
                ID = id,
                RefSys = PrimaryDatum.Feature.Geo.RecallCsy,
                AlnFeatures = features,
            };

            List<string> refIds = new List<string>();
            refIds.Add(RefFeature1Id);
            if (!String.IsNullOrEmpty(RefFeature2Id))
                refIds.Add(RefFeature2Id);

            ret.RefIds = refIds;

            return ret;
        }
        /// <summary>
        /// Normal zone: Tolerance 0.2 gives +0.1 and -0.1. Unequal zone: UnequalValue 0.15 with
        /// Tolerance 0.2 gives +0.15 and -0.05. Any other zone type leaves the tolerances
        /// unchanged.
        /// </summary>
        private void calculateUpperAndLowerTolerancesForLegacyProfile()
        {
            if (UseLegacy == false)
                return;
            if (this.DimensionType != DimensionType.ProfileLine && this.DimensionType != DimensionType.ProfileSurface)
                return;

            switch (ToleranceZone)
            {
                case ToleranceZoneType.Normal:
                    this.uppertol = 0.5 * Tolerance;
                    this.lowertol = -0.5 * Tolerance;
                    break;
                case ToleranceZoneType.Unequal:
                    this.uppertol = UnequalValue;
                    this.lowertol = UnequalValue - Tolerance;
                    break;
            }
        }

        /// <summary>
        /// Only for non-legacy ISO unequal zones: UnequalValue 0.15 with Tolerance 0.2 becomes
        /// 0.05. The result is not marked as done, so a second call shifts it again.
        /// </summary>
        private void calculateUZForISOProfile()
        {
            if (this.DimensionType != DimensionType.ProfileLine && this.DimensionType != DimensionType.ProfileSurface)
                return;

            if (UseLegacy == true)
                return;

            if (GdtStardard == PcdmisAutomationHelper.GeoTolCommands.StandardType.ISO)
            {
                if (this.ToleranceZone == ToleranceZoneType.Unequal)
                {
                    this.UnequalValue = this.UnequalValue - 0.5 * this.Tolerance;
                }
            }
        }
        public override void updateRelativeProperties()
        {
            // This is set before the two calculations, so a line profile always takes the legacy
            // tolerance path and never gets the ISO shift.
            if (this.DimensionType == DimensionType.ProfileLine)
            {
                this.UseLegacy = true;
            }
            calculateUpperAndLowerTolerancesForLegacyProfile();
            calculateUZForISOProfile();
        }
        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            // Any dimension type other than ProfileSurface uses the line builders.
            if (this.DimensionType == DimensionType.ProfileSurface)
            {
                if (!this.UseLegacy)
                {
                    return CalypsoConverter.Services.PcDmisCommands.CreateGeoTolProfileSurface(this);
                }
                else
                {
                    return CalypsoConverter.Services.PcDmisCommands.CreateLegacyProfileSurface(this);
                }
            }
            else
            {
                if (!this.UseLegacy)
                {
                    return CalypsoConverter.Services.PcDmisCommands.CreateGeoTolProfileLine(this);
                }
                else
                {
                    return CalypsoConverter.Services.PcDmisCommands.CreateLegacyProfileLine(this);
                }
            }
        }
    }
}
