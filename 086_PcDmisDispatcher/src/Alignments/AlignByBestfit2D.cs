/*
 * Converts a 2D best-fit alignment between this object and a PCDLRN command of type
 * ALIGNMENT_BESTFIT_2D, in both directions. FromPcdmisCommand reads the scalar settings and then
 * the numbered feature rows into FeatureList. ToPcdmisCommand writes the same fields back, and
 * CreateCommand adds a new command to a part program and fills it through ToPcdmisCommand. Each
 * direction lets the base class do its share first and returns false if the command type or the
 * base step fails. A new field has to be handled in the reader, the writer, the copy constructor
 * and CompareTo to round-trip and compare.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CommonResources.Enums;
using PCDLRN;
using int32 = System.Int32;
using RalvoLio.Models;
using static PCDLRN.ENUM_FIELD_TYPES;
using System.Globalization;
using AxisType = PcDmisDispatcher.Enum.AxisType;

namespace PcDmisDispatcher.Alignments
{
    public class AlignByBestfit2D : AlignByBestfit
    {
        //////////////////////members
        private AxisType axis = AxisType.ZPLUS;
        /// <summary>
        /// Holds the raw toggle number of BESTFIT_ALIGN_OPTIMAZATION, cast without any mapping in
        /// both directions, so the enum's numbers must match the command's toggle numbers.
        /// </summary>
        private AlignBesifitMathTypeEnum bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
        private Boolean useScaling;
        private Double scaling;

        private AutofitConstraintEnum autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
        /// <summary>
        /// Offsets 1 to 3 are stored at GENERIC_PARAM0 indices 1, 2 and 3, and the single angle
        /// offset at AUTOFIT_ANGLE_OFFSETS index 0.
        /// </summary>
        private double offset1;
        private double offset2;
        private double offset3;
        private double angleOffset;
        private List<BestfitAlignFeature> featureList = new List<BestfitAlignFeature>();

        /////////////////////////properties

        public AxisType Axis
        {
            get { return axis; }
            set { axis = value; }
        }
        public AlignBesifitMathTypeEnum BestFitMathType
        {
            get { return bestFitMathType; }
            set { bestFitMathType = value; }
        }

        public bool UseScaling
        {
            get { return useScaling; }
            set { useScaling = value; }
        }

        public double Scaling
        {
            get { return scaling; }
            set { scaling = value; }
        }

        public AutofitConstraintEnum AutofitConstraint
        {
            get { return autofitConstraint; }
            set { autofitConstraint = value; }
        }

        public double Offset1
        {
            get { return offset1; }
            set { offset1 = value; }
        }
        public double Offset2
        {
            get { return offset2; }
            set { offset2 = value; }
        }
        public double Offset3
        {
            get { return offset3; }
            set { offset3 = value; }
        }

        public double AngleOffset
        {
            get { return angleOffset; }
            set { angleOffset = value; }
        }

        /// <summary>
        /// The setter keeps the caller's list itself, not a copy, so later changes through either
        /// reference affect both.
        /// </summary>
        public List<BestfitAlignFeature> FeatureList
        {
            get { return featureList; }
            set { featureList = value; }
        }


        /////////////////////////functions

            
        //ctor
        public AlignByBestfit2D()
        {
            // Repeats the field initializers, so a default instance has ZPLUS, LEAST_SQR, no
            // scaling, ROTANDTRANS, zero offsets and an empty feature list.
            axis = AxisType.ZPLUS;
            bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
            useScaling = false;
            scaling = 0.0;
            autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
            offset1 = 0.0;
            offset2 = 0.0;
            offset3 = 0.0;
            angleOffset = 0.0;
            featureList = new List<BestfitAlignFeature>();
        }

        public AlignByBestfit2D(AlignByBestfit2D bestfitAlign2D) : base(bestfitAlign2D)
        {
            this.axis = bestfitAlign2D.Axis;
            this.bestFitMathType = bestfitAlign2D.BestFitMathType;
            this.autofitConstraint = bestfitAlign2D.AutofitConstraint;
            this.useScaling = bestfitAlign2D.UseScaling;
            this.scaling = bestfitAlign2D.Scaling;
            this.offset1 = bestfitAlign2D.Offset1;
            this.offset2 = bestfitAlign2D.Offset2;
            this.offset3 = bestfitAlign2D.Offset3;
            this.angleOffset = bestfitAlign2D.AngleOffset;
            // Each feature is cloned, so editing the copy's features leaves the source untouched;
            // the source's FeatureList must not be null.
            this.featureList = new List<BestfitAlignFeature>();
            for (int i = 0; i < bestfitAlign2D.FeatureList.Count; ++i)
            {
                this.featureList.Add((BestfitAlignFeature)bestfitAlign2D.FeatureList[i].Clone());
            }
        }

        public override Boolean FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The type check runs before the base call, so a command of any other type is rejected
            // before the base reads anything from it.
            if (cmd.Type != PCDLRN.OBTYPE.ALIGNMENT_BESTFIT_2D) return false;
            if (!base.FromPcdmisCommand(cmd))
                return false;
            // Toggle numbers are cast straight to the enums; a number with no matching member
            // still converts and gives an unnamed enum value rather than an error.
            axis = (AxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS_LEVEL_ZX_2D, 0);
            bestFitMathType = (AlignBesifitMathTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_ALIGN_OPTIMAZATION, 0);
            // A toggle value of 2 reads as true, and 1 or any other value reads as false; the
            // writer emits 2 or 1 to match.
            useScaling = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BSTFT_SCALING, 0) == 2;
            // Double.Parse throws a FormatException on text that is not a number, whereas the
            // TryParse reads below leave their field at 0; for example "1.5" gives 1.5 here, but
            // "abc" stops the whole read.
            scaling = Double.Parse(cmd.GetText(ENUM_FIELD_TYPES.BSTFT_SCALING_VALUE, 0), CultureInfo.InvariantCulture);
            autofitConstraint = (AutofitConstraintEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_ALIGN_TYPE, 0);

            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.GENERIC_PARAM0, 1),NumberStyles.Float,CultureInfo.InvariantCulture, out offset1);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.GENERIC_PARAM0, 2),NumberStyles.Float,CultureInfo.InvariantCulture,out offset2);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.GENERIC_PARAM0, 3),NumberStyles.Float,CultureInfo.InvariantCulture,out offset3);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out angleOffset);

            // Cleared first, so reading into the same object twice replaces the rows instead of
            // appending to them.
            featureList.Clear();
            Boolean flag = true;
            int32 i = 0;
            // Rows are 1-based: step i reads row i + 1, and the loop stops at the first blank or
            // whitespace name. Names at rows 1 and 2 with row 3 blank give two features, and no
            // row after the first blank one is read.
            while (flag)
            {
                string name = cmd.GetText(ENUM_FIELD_TYPES.ID_SET_NAME, i + 1);
                if (String.IsNullOrEmpty(name.Trim()))
                {
                    flag = false;
                    break;
                }

                string typeStr = cmd.GetText(ENUM_FIELD_TYPES.FIXED_LEN_STR, i + 1);
                // Enum.Parse throws if the text names no BestfitFeatureTypeEnum member, which ends
                // the read with the earlier rows already in the list.
                BestfitFeatureTypeEnum type = (BestfitFeatureTypeEnum)System.Enum.Parse(typeof(BestfitFeatureTypeEnum), typeStr);

                double weight = 0.0;
                // Weight stays 0.0 when the text does not parse as an invariant-culture number.
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FEAT_WEIGHT, i + 1), NumberStyles.Float, CultureInfo.InvariantCulture, out weight);

                Boolean used = (cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_ITEMS_USED, i + 1) == 2);
                Boolean UseX = (cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_DOAXIS_X, i + 1) == 2);
                Boolean UseY = (cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_DOAXIS_Y, i + 1) == 2);
                Boolean UseZ = (cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_DOAXIS_Z, i + 1) == 2);

                BestfitAlignFeature featureItem = new BestfitAlignFeature();
                featureItem.FeatureID = name;
                featureItem.Weight = weight;
                featureItem.ItemUsed = used;
                featureItem.UseX = UseX;
                featureItem.UseY = UseY;
                featureItem.UseZ = UseZ;

                featureList.Add(featureItem);

                ++i;
            }

            return true;
        }

        // command to text
        override public Boolean ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.ALIGNMENT_BESTFIT_2D) return false;
            if (!base.ToPcdmisCommand(ref cmd))
                return false;
            cmd.SetToggleString((int)bestFitMathType, ENUM_FIELD_TYPES.BESTFIT_ALIGN_OPTIMAZATION, 0);
            cmd.SetToggleString((int)axis, ENUM_FIELD_TYPES.AXIS_LEVEL_ZX_2D, 0);
            cmd.SetToggleString(useScaling ? 2 : 1, ENUM_FIELD_TYPES.BSTFT_SCALING, 0);
            cmd.PutText(scaling.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.BSTFT_SCALING_VALUE, 0);
            cmd.SetToggleString((int)autofitConstraint, ENUM_FIELD_TYPES.BESTFIT_ALIGN_TYPE, 0);
            // Numbers are written with the invariant culture, so the reader's invariant parsing
            // sees "." as the decimal separator whatever the machine's locale.
            cmd.PutText(offset1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.GENERIC_PARAM0, 1);
            cmd.PutText(offset2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.GENERIC_PARAM0, 2);
            cmd.PutText(offset3.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.GENERIC_PARAM0, 3);
            cmd.PutText(angleOffset.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS, 0);


            // Writes rows 1 to Count, numbered from 1 as in the reader.
            for (int i = 0; i < featureList.Count; ++i)
            {
                BestfitAlignFeature featureItem = featureList[i];
                // The row name written is what GetCommandNameByCommandId returns for FeatureID,
                // not FeatureID itself.
                string id = GetCommandNameByCommandId(featureItem.FeatureID);
                cmd.PutText(id, ENUM_FIELD_TYPES.ID_SET_NAME, i + 1);
                cmd.PutText(featureItem.Weight.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_WEIGHT, i + 1);
                cmd.SetToggleString(featureItem.ItemUsed ? 2 : 1, ENUM_FIELD_TYPES.BESTFIT_ITEMS_USED, i + 1);
                cmd.SetToggleString(featureItem.UseX ? 2 : 1, ENUM_FIELD_TYPES.BESTFIT_DOAXIS_X, i + 1);
                cmd.SetToggleString(featureItem.UseY ? 2 : 1, ENUM_FIELD_TYPES.BESTFIT_DOAXIS_Y, i + 1);
                cmd.SetToggleString(featureItem.UseZ ? 2 : 1, ENUM_FIELD_TYPES.BESTFIT_DOAXIS_Z, i + 1);
            }

            return true;
        }


        //create new command
        override public PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Stored on the instance before the command is filled, so the part program is in place
            // while ToPcdmisCommand runs.
            this.PartProgram = partProgram;
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.ALIGNMENT_BESTFIT_2D,true);
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        override public PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram,Dictionary<string,PCDLRN.Command> _pcDmisToCruiserIdsMap)
        {
            // The map is stored before delegating, so it is already set when the other overload
            // fills the command.
            this.PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(partProgram);
        }

        //clone
        public override object Clone()
        {
            // Deep copy through the copy constructor, which also clones every feature.
            return new AlignByBestfit2D(this);
        }

        //comparison
        public override int CompareTo(object obj)
        {
            // Returns only 0 for equal or -1 for anything else, so this is an equality test, not
            // an ordering; any object that is not an AlignByBestfit2D gives -1.
            if (!(obj is AlignByBestfit2D))
                return -1;

            if (base.CompareTo(obj) == 0)
            {
                AlignByBestfit2D item = obj as AlignByBestfit2D;

                // Offsets and angle offset count as equal when they differ by less than epsilon,
                // but scaling must match exactly; for example, scaling 1.0 against 1.0000001 gives
                // -1 even if that gap is below epsilon.
                if ((axis!=item.Axis)||(autofitConstraint != item.AutofitConstraint)||(bestFitMathType != item.BestFitMathType)||(useScaling!=item.UseScaling)||(scaling!=item.Scaling)
                    || (Math.Abs(offset1 - item.Offset1) >= epsilon) || (Math.Abs(offset2 - item.Offset2) >= epsilon) || (Math.Abs(offset3 - item.Offset3) >= epsilon)
                   || (Math.Abs(angleOffset - item.AngleOffset) >= epsilon))
                    return -1;

                if (this.featureList.Count != item.FeatureList.Count)
                    return -1;

                // Features are compared by position, so the same features in a different order
                // give -1.
                for (int i = 0; i < this.featureList.Count; ++i)
                {
                    if (this.featureList[i].CompareTo(item.FeatureList[i]) != 0)
                        return -1;
                }

                return 0;
            }
            else
                return -1;
        }
    }
}
