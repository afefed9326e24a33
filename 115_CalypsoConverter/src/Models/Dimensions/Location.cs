/*
 * Models a location dimension as a list of per-axis entries, each with its own value, tolerances
 * and optional specification limits, and it always reports itself as legacy. Before output, each
 * axis gets a nominal expression that points at the referenced feature, lengths can be converted
 * from millimetres to inches, and missing tolerances are filled in from the specification limits.
 * CreateElement runs that tolerance step and then passes the whole object to the legacy location
 * command builder. Copy builds a new AxisInfo from each entry, so the copy's axis list is separate
 * from the original's.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using CalypsoConverter.Utilities.Toast;
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Element = RalraNor.PcdmisAutomationHelper.ClassLibrary.Element;

namespace CalypsoConverter.Models.Dimensions
{
    public class Location : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// One entry per reported axis; the constructor starts it empty, so the loops below run
        /// zero times until axes are added.
        /// </summary>
        public List<AxisInfo> AxesInfo { get; set; } 
        /// <summary>
        /// Returned as is by needsToBeSkipped, and carried over by Copy.
        /// </summary>
        public bool NeedsToBeSkipped { get; set; } = false;
        public Location()
        {
            AxesInfo = new List<AxisInfo>();
        }
        public override bool isLegacy()
        {
            return true;
        }
        /// <summary>
        /// Only the fields listed here are carried over; datums, DimLoop, partial lengths and
        /// RefLength keep whatever a new Location starts with.
        /// </summary>
        public override Dimension Copy()
        {
            var ret = new Location()
            {
                ID = this.ID,
                UseLegacy = this.UseLegacy,
                DimensionType = this.DimensionType,
                Units = this.Units,
                GdtStardard = this.GdtStardard,
                NeedsToBeSkipped = this.NeedsToBeSkipped,
                RefFeature1Id = this.RefFeature1Id,
                uppertol = this.uppertol,
                lowertol = this.lowertol,
                value = this.value
            };

            foreach (AxisInfo info in AxesInfo)
                ret.AxesInfo.Add(new AxisInfo(info));

            return ret;
        }
        /// <summary>
        /// Builds each axis nominal as "&lt;RefFeature1Id&gt;.&lt;suffix&gt;"; for example, feature
        /// "CIR1" with a Y axis gives "CIR1.TY", and an axis type with no case of its own, such as
        /// A, gets "TL".
        /// </summary>
        public override void updateNominalWithExpression()
        {
            foreach (AxisInfo info in AxesInfo)
            {
                String rd = String.Empty;
                switch (info.AxisType)
                {
                    case AxisType.Z:
                        rd = "TZ"; break;
                    case AxisType.X:
                        rd = "TX"; break;
                    case AxisType.Y:
                        rd = "TY"; break;
                    case AxisType.D:
                        rd = "TD"; break;
                    case AxisType.R:
                        rd = "TRADIUS"; break;
                    default:
                        rd = "TL"; break;
                }

                info.valueExpr = RefFeature1Id + "."+ rd;
            }
        }

        public override bool needsToBeSkipped()
        {
            return NeedsToBeSkipped;
        }
        

        public override void toUnitInch()
        {
            this.PartialLength = PartialLength;
            this.PartialLength1 = PartialLength1;
            this.PartialLength2 = PartialLength2;
            // RefLength is converted to inches along with the feature info, the datum entries and
            // the axes below.
            this.RefLength = RefLength.MMToInch();

            if(this.DimensionFeatureInfo != null)
            {
                DimensionFeatureInfo.MMToInch();
            }

            foreach(DimensionFeatureInfo df in DatumsFeatureInfo)
            {
                df?.MMToInch();
            }

            foreach (AxisInfo info in AxesInfo)
            {
                // A, PA and HALFA axes keep their values; every other axis has its value,
                // tolerances and any set limits converted.
                if(info.AxisType != AxisType.A && info.AxisType != AxisType.PA && info.AxisType != AxisType.HALFA )
                {
                    info.value = info.value.MMToInch();
                    info.uppertol = info.uppertol.MMToInch();
                    info.lowertol = info.lowertol.MMToInch();
                    if (info.UpperSpecificationLimit.HasValue) { info.UpperSpecificationLimit = info.UpperSpecificationLimit.MMToInch();  }
                    if(info.LowerSpecificationLimit.HasValue) { info.LowerSpecificationLimit = info.LowerSpecificationLimit.MMToInch(); }
                }
            }

            // Units is not checked before converting, so this method must run once per dimension
            // or the values are converted a second time.
            this.Units = UnitTypeEnum.INCH;

        }

        public override void updateRelativeProperties()
        {
            // Needs PrimaryDatum to be set; it takes the alignment of the referenced feature, or
            // an empty string when there is no feature.
            PrimaryDatum.AlignmentId = RefFeature1 == null ? String.Empty : RefFeature1.Geo.RecallCsy;
        }

        public override void renameAfterMerge()
        {
            if (this.DimLoop == null)
            {
                this.ID = "Location_"+ RefFeature1Id;
            }
            else
            {
                // With a loop, the ID keeps only the part of the feature id before the loop
                // bracket followed by '*'; if that text is missing, idx is -1 and Substring
                // throws.
                int idx = RefFeature1Id.IndexOf($"{this.DimLoop.Bracket}*");
                this.ID = "Location_" + RefFeature1Id.Substring(0, idx);
            }
        }

        /// <summary>
        /// A missing tolerance is derived as limit minus value; for example, value 10.0 with an
        /// upper limit of 10.2 gives uppertol 0.2, and a lower limit of 9.9 gives lowertol -0.1.
        /// </summary>
        public override void adjustTolerances(PartProgram prg)
        {
            int dMinusTolerancesShowNegative_control = prg.PartProgramSettings.MinusTolerancesShowNegative;
            foreach( AxisInfo info in AxesInfo)
            {
                if(info.uppertol == null)
                {
                    if (info.UpperSpecificationLimit != null)
                        info.uppertol = info.UpperSpecificationLimit.GetValueOrDefault() - info.value;
                }

                if (info.lowertol == null)
                {
                    if (info.LowerSpecificationLimit != null)
                        info.lowertol = info.LowerSpecificationLimit.GetValueOrDefault() - info.value;
                }

                // Runs on every axis after the derivation; a lower tolerance that is still null
                // stays null.
                info.lowertol = info.lowertol?.ToShowNegative(dMinusTolerancesShowNegative_control == 0);
            }
        }

        /// <summary>
        /// A and HALFA count as the same: asking for either one finds an entry of either type,
        /// while every other type needs an exact match.
        /// </summary>
        public bool axisExists(AxisType axisType)
        {
            if(axisType == AxisType.A || axisType == AxisType.HALFA)
                return AxesInfo.Find(info => info.AxisType == AxisType.A || info.AxisType == AxisType.HALFA) != null;
            else
                return AxesInfo.Find(info => info.AxisType == axisType) != null;
        }

        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            // Tolerances are adjusted first so that the builder gets the derived and
            // sign-formatted values.
            adjustTolerances(prg);
            return PcDmisCommands.CreateLegacyLocation(this);
        }
    }
}
