/*
 * Converts a 3D best-fit alignment between this object and a PCDLRN command of type
 * ALIGNMENT_BESTFIT_3D, in both directions. FromPcdmisCommand checks the type, lets the base class
 * read its part, then fills scaling, constraint, three offsets, three angle offsets and the
 * numbered feature rows. ToPcdmisCommand writes the same fields back using the same indices, and
 * CreateCommand adds a new command to a part program and fills it that way. Clone goes through the
 * copy constructor, and CompareTo checks the base, then each field, then each feature in order.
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

namespace PcDmisDispatcher.Alignments
{
    public class AlignByBestfit3D : AlignByBestfit
    {
        //////////////////////members
        private AlignBesifitMathTypeEnum bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
        /// <summary>
        /// On the command this is a toggle where 2 means true; the writer emits 2 for true and 1
        /// for false.
        /// </summary>
        private Boolean useScaling;
        private Double scaling;

        private AutofitConstraintEnum autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
        private double offset1;
        private double offset2;
        private double offset3;
        /// <summary>
        /// The three angle offsets are stored at AUTOFIT_ANGLE_OFFSETS indices 1, 2 and 3, beside
        /// offsets 1 to 3 at GENERIC_PARAM0 indices 1 to 3.
        /// </summary>
        private double angleOffset1;
        private double angleOffset2;
        private double angleOffset3;
        private List<BestfitAlignFeature> featureList = new List<BestfitAlignFeature>();

        /////////////////////////properties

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

        public double AngleOffset1
        {
            get { return angleOffset1; }
            set { angleOffset1 = value; }
        }
        public double AngleOffset2
        {
            get { return angleOffset2; }
            set { angleOffset2 = value; }
        }
        public double AngleOffset3
        {
            get { return angleOffset3; }
            set { angleOffset3 = value; }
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
        public AlignByBestfit3D()
        {
            // Repeats the field initializers, so a default instance has LEAST_SQR, no scaling,
            // ROTANDTRANS, zero offsets and angles and an empty feature list.
            bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
            useScaling = false;
            scaling = 0.0;
            autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
            offset1 = 0.0;
            offset2 = 0.0;
            offset3 = 0.0;
            angleOffset1 = 0.0;
            angleOffset2 = 0.0;
            angleOffset3 = 0.0;
            featureList = new List<BestfitAlignFeature>();
        }

        public AlignByBestfit3D(AlignByBestfit3D bestfitAlign3D) : base(bestfitAlign3D)
        {
            this.bestFitMathType = bestfitAlign3D.BestFitMathType;
            this.autofitConstraint = bestfitAlign3D.AutofitConstraint;
            this.useScaling = bestfitAlign3D.UseScaling;
            this.scaling = bestfitAlign3D.Scaling;
            this.offset1 = bestfitAlign3D.Offset1;
            this.offset2 = bestfitAlign3D.Offset2;
            this.offset3 = bestfitAlign3D.Offset3;
            this.angleOffset1 = bestfitAlign3D.AngleOffset1;
            this.angleOffset2 = bestfitAlign3D.AngleOffset2;
            this.angleOffset3 = bestfitAlign3D.AngleOffset3;
            // Each feature is cloned, so the copy and the source never share feature objects; the
            // source's FeatureList must not be null.
            this.featureList = new List<BestfitAlignFeature>();
            for (int i = 0; i < bestfitAlign3D.FeatureList.Count; ++i)
            {
                this.featureList.Add((BestfitAlignFeature)bestfitAlign3D.FeatureList[i].Clone());
            }
        }

        public override Boolean FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The type check runs before the base call, so a command of any other type is rejected
            // before the base reads anything from it.
            if (cmd.Type != PCDLRN.OBTYPE.ALIGNMENT_BESTFIT_3D) return false;
            if (!base.FromPcdmisCommand(cmd))
                return false;

            // A toggle value of 2 reads as true, and 1 or any other value reads as false.
            useScaling = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BSTFT_SCALING, 0) == 2;
            bestFitMathType = (AlignBesifitMathTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_ALIGN_OPTIMAZATION, 0);
            // TryParse sets scaling to 0 when the text is not an invariant-culture number instead
            // of throwing; for example "2.5" gives 2.5 and an empty string gives 0.
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.BSTFT_SCALING_VALUE, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out scaling);
            // Cast straight from the toggle number, so a number with no matching member gives an
            // unnamed enum value rather than an error.
            autofitConstraint = (AutofitConstraintEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.BESTFIT_ALIGN_TYPE, 0);           
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.GENERIC_PARAM0,1),NumberStyles.Float,CultureInfo.InvariantCulture,out offset1);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.GENERIC_PARAM0,2),NumberStyles.Float,CultureInfo.InvariantCulture,out offset2);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.GENERIC_PARAM0,3), NumberStyles.Float, CultureInfo.InvariantCulture, out offset3);
            // Each offset read with TryParse falls back to 0 on text that does not parse.
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS,1),NumberStyles.Float,CultureInfo.InvariantCulture,out angleOffset1);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS, 2), NumberStyles.Float, CultureInfo.InvariantCulture, out angleOffset2);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS,3), NumberStyles.Float, CultureInfo.InvariantCulture, out angleOffset3);

            // Cleared first, so reading into the same object twice replaces the rows instead of
            // appending to them.
            featureList.Clear();
            Boolean flag = true;
            int32 i = 0;
            // Rows are 1-based: step i reads row i + 1, and the loop ends at the first blank or
            // whitespace name. With names at rows 1 to 3 and row 4 blank, three features are read,
            // and no row after the first blank one is read.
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
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FEAT_WEIGHT, i + 1), NumberStyles.Float, CultureInfo.InvariantCulture, out weight);

                // Each per-row toggle counts as set only when it equals 2.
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
            if (cmd.Type != PCDLRN.OBTYPE.ALIGNMENT_BESTFIT_3D) return false;
            if (!base.ToPcdmisCommand(ref cmd))
                return false;


            // The enum values are written as their raw numbers, matching the casts in the reader.
            cmd.SetToggleString((int)(bestFitMathType), ENUM_FIELD_TYPES.BESTFIT_ALIGN_OPTIMAZATION, 0);
            cmd.SetToggleString(useScaling ? 2 : 1, ENUM_FIELD_TYPES.BSTFT_SCALING, 0);
            // The invariant culture keeps "." as the decimal separator, so the reader's invariant
            // parsing reads the same text back whatever the machine's locale.
            cmd.PutText(scaling.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.BSTFT_SCALING_VALUE, 0);
            cmd.SetToggleString((int)(autofitConstraint), ENUM_FIELD_TYPES.BESTFIT_ALIGN_TYPE, 0);
            cmd.PutText(offset1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.GENERIC_PARAM0, 1);
            cmd.PutText(offset2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.GENERIC_PARAM0, 2);
            cmd.PutText(offset3.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.GENERIC_PARAM0, 3);
            cmd.PutText(angleOffset1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS, 1);
            cmd.PutText(angleOffset2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS, 2);
            cmd.PutText(angleOffset3.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.AUTOFIT_ANGLE_OFFSETS, 3);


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
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.ALIGNMENT_BESTFIT_3D, true);
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        override public PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram, Dictionary<string, PCDLRN.Command> _pcDmisToCruiserIdsMap)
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
            return new AlignByBestfit3D(this);
        }

        //comparison
        public override int CompareTo(object obj)
        {
            // Returns only 0 for equal or -1 for anything else, so this is an equality test, not
            // an ordering; any object that is not an AlignByBestfit3D gives -1.
            if (!(obj is AlignByBestfit3D))
                return -1;

            if (base.CompareTo(obj) == 0)
            {
                AlignByBestfit3D item = obj as AlignByBestfit3D;

                
                // All six offsets count as equal when they differ by less than epsilon, but
                // scaling must match exactly; for example, scaling 1.0 against 1.0000001 gives -1
                // even if that gap is below epsilon.
                if ((autofitConstraint != item.AutofitConstraint) || (bestFitMathType != item.BestFitMathType) || (useScaling != item.UseScaling) || (scaling != item.Scaling)
                    || (Math.Abs(offset1 - item.Offset1) >= epsilon) || (Math.Abs(offset2 - item.Offset2) >= epsilon) || (Math.Abs(offset3 - item.Offset3) >= epsilon)
                   || (Math.Abs(angleOffset1 - item.AngleOffset1) >= epsilon) || (Math.Abs(angleOffset2 - item.AngleOffset2) >= epsilon) || (Math.Abs(angleOffset3 - item.AngleOffset3) >= epsilon))
                    return -1;

                // Checking the counts first keeps the loop below from indexing past the end of the
                // other list.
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
