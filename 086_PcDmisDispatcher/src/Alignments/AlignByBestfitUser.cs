/*
 * Maps a user-defined bestfit alignment between this object and a PC-DMIS bestfit command: two fit
 * constraints, three linear and three angular offsets, and an ordered list of per-feature
 * settings. FromPcdmisCommand reads a manual or an automatic bestfit command after the base class
 * has read its shared fields. ToPcdmisCommand and CreateCommand write only automatic bestfit
 * commands. CreateCommand stores the part program, and optionally the ID map, before writing,
 * because feature IDs are turned into command names during the write. Clone makes a deep copy
 * through the copy constructor, and CompareTo only tests equality, returning 0 or -1.
 */
using PCDLRN;

using System;
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher.Alignments
{
    /// <summary>
    /// This class represents a PC-DMIS Align Command that relies on the user offsets and
    /// targets defined by the user - not the target and offsets saved in the part.
    /// </summary>
    public class AlignByBestfitUser : AlignByBestfit
    {
        /// <summary>
        /// Constraint applied when the FIRST bestfit occurs, ROTANDTRANS by default.
        /// </summary>
        private AutofitConstraintEnum userfitConstraint1 = AutofitConstraintEnum.ROTANDTRANS;
        /// <summary>
        /// Read from and written to the first kConstraintToggle slot as the enum's integer value.
        /// </summary>
        public AutofitConstraintEnum UserfitConstraint1
        {
            get { return userfitConstraint1; }
            set { userfitConstraint1 = value; }
        }

        /// <summary>
        /// Constraint applied to measurede features during the SECOND bestfit (second iteration)
        /// </summary>
        private AutofitConstraintEnum userfitConstraint2 = AutofitConstraintEnum.ROTANDTRANS;
        /// <summary>
        /// Stored in the second kConstraintToggle slot as an integer and cast back to the enum on
        /// read.
        /// </summary>
        public AutofitConstraintEnum UserfitConstraint2
        {
            get { return userfitConstraint2; }
            set { userfitConstraint2 = value; }
        }

        /// <summary>
        /// Linear offset applied to the X axis
        /// </summary>
        private double offset1;
        /// <summary>
        /// Offset1 to Offset3 map to TITLE_POS1 slots 1 to 3 and are written with the invariant
        /// culture, so 1.5 is stored as "1.5" whatever the machine's regional settings.
        /// </summary>
        public double Offset1
        {
            get { return offset1; }
            set { offset1 = value; }
        }
        
        /// <summary>
        /// Linear offset applied to the Y axis
        /// </summary>
        private double offset2;
        public double Offset2
        {
            get { return offset2; }
            set { offset2 = value; }
        }

        /// <summary>
        /// Linear offset applied to the z axis
        /// </summary>
        private double offset3;
        public double Offset3
        {
            get { return offset3; }
            set { offset3 = value; }
        }


        /// <summary>
        /// Angular offset applied to the X axis
        /// </summary>
        private double angleOffset1;
        /// <summary>
        /// AngleOffset1 to AngleOffset3 map to kRotationTextfield slots 1 to 3; a slot whose text
        /// fails to parse on read leaves the value at 0.
        /// </summary>
        public double AngleOffset1
        {
            get { return angleOffset1; }
            set { angleOffset1 = value; }
        }

        /// <summary>
        /// Angular offset applied to the Y axis
        /// </summary>
        private double angleOffset2;
        public double AngleOffset2
        {
            get { return angleOffset2; }
            set { angleOffset2 = value; }
        }

        /// <summary>
        /// Angular offset applied to the z axis
        /// </summary>
        private double angleOffset3;
        public double AngleOffset3
        {
            get { return angleOffset3; }
            set { angleOffset3 = value; }
        }

        /// <summary>
        /// List of features used during the bestfit alignment and the attributes of
        /// the features in the best fitting process.
        /// </summary>
        private List<BestfitAlignFeature> featureList = new List<BestfitAlignFeature>();
        /// <summary>
        /// Order matters: entry i maps to command row i + 1, and CompareTo compares entries
        /// pairwise by index. The setter keeps the caller's list itself, so later changes to that
        /// list show here.
        /// </summary>
        public List<BestfitAlignFeature> FeatureList
        {
            get { return featureList; }
            set { featureList = value; }
        }

        /// <summary>
        /// Resets every user field to the same defaults as the field initializers, after the base
        /// constructor has run.
        /// </summary>
        public AlignByBestfitUser()
            : base()
        {
            userfitConstraint1 = AutofitConstraintEnum.ROTANDTRANS;
            userfitConstraint2 = AutofitConstraintEnum.ROTANDTRANS;
            offset1 = 0.0;
            offset2 = 0.0;
            offset3 = 0.0;
            angleOffset1 = 0.0;
            angleOffset2 = 0.0;
            angleOffset3 = 0.0;
            featureList = new List<BestfitAlignFeature>();
        }

        /// <summary>
        /// Copies the base part through the base copy constructor, then clones each feature so the
        /// copy and the source share no BestfitAlignFeature instances; the enum and double fields
        /// are plain value copies.
        /// </summary>
        public AlignByBestfitUser(AlignByBestfitUser bestfitAlignUser)
            : base(bestfitAlignUser)
        {
            userfitConstraint1 = bestfitAlignUser.UserfitConstraint1;
            userfitConstraint2 = bestfitAlignUser.UserfitConstraint2;
            offset1 = bestfitAlignUser.Offset1;
            offset2 = bestfitAlignUser.Offset2;
            offset3 = bestfitAlignUser.Offset3;
            angleOffset1 = bestfitAlignUser.AngleOffset1;
            angleOffset2 = bestfitAlignUser.AngleOffset2;
            angleOffset3 = bestfitAlignUser.AngleOffset3;
            featureList = new List<BestfitAlignFeature>();
            for (int i = 0; i < bestfitAlignUser.FeatureList.Count; i++)
            {
                featureList.Add((BestfitAlignFeature)bestfitAlignUser.FeatureList[i].Clone());
            }
        }

        /// <summary>
        /// Accepts only a manual or an automatic bestfit command; for any other type it returns
        /// false before touching this object. The user fields are read only after the base class
        /// has read its part successfully.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.kManualBestfit &&
                cmd.Type != OBTYPE.kAutomaticBestfit)
                return false;

            if (base.FromPcdmisCommand(cmd))
            {
                userfitConstraint1 = (AutofitConstraintEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.kConstraintToggle, 1);
                userfitConstraint2 = (AutofitConstraintEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.kConstraintToggle, 2);
                // Parsed with the invariant culture to match how ToPcdmisCommand writes the
                // offsets; double.TryParse sets the field to 0 when the text does not parse.
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TITLE_POS1, 1), NumberStyles.Float, CultureInfo.InvariantCulture, out offset1);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TITLE_POS1, 2), NumberStyles.Float, CultureInfo.InvariantCulture, out offset2);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TITLE_POS1, 3), NumberStyles.Float, CultureInfo.InvariantCulture, out offset3);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.kRotationTextfield, 1), NumberStyles.Float, CultureInfo.InvariantCulture, out angleOffset1);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.kRotationTextfield, 2), NumberStyles.Float, CultureInfo.InvariantCulture, out angleOffset2);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.kRotationTextfield, 3), NumberStyles.Float, CultureInfo.InvariantCulture, out angleOffset3);

                // Rows are read from slot 1 upward until the first blank feature ID, so a blank
                // row ends the list even if later rows hold data; for example, IDs "F1", "F2", ""
                // give two features.
                featureList.Clear();
                bool collectList = true;
                int i = 0;
                while (collectList)
                {
                    string featureID = cmd.GetText(ENUM_FIELD_TYPES.kDatumTextfield, i + 1);
                    if (string.IsNullOrEmpty(featureID.Trim()))
                    {
                        collectList = false;
                    }
                    else
                    {
                        double weight = 0.0;
                        // A weight whose text does not parse ends up as 0.
                        double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.kTargetFieldTextfield, i + 1), NumberStyles.Float, CultureInfo.InvariantCulture, out weight);
                        // A toggle value of 2 means on; any other value, including 1, reads as
                        // false. ToPcdmisCommand writes 2 or 1, so a write followed by a read
                        // gives back the same flags.
                        bool itemUsed = cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggleItemUse, i + 1) == 2;
                        bool useX = cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggleUseXDirection, i + 1) == 2;
                        bool useY = cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggleUseYDirection, i + 1) == 2;
                        bool useZ = cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggleUseZDirection, i + 1) == 2;
                        BestfitAlignFeature feature = new BestfitAlignFeature()
                        {
                            FeatureID = featureID,
                            Weight = weight,
                            ItemUsed = itemUsed,
                            UseX = useX,
                            UseY = useY,
                            UseZ = useZ
                        };
                        featureList.Add(feature);

                        i++;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Writes only to an automatic bestfit command. It returns false for any other type, or
        /// when the base write fails; in that case none of the user fields are written.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.kAutomaticBestfit)
                return false;

            if (base.ToPcdmisCommand(ref cmd))
            {
                cmd.SetToggleString((int)userfitConstraint1, ENUM_FIELD_TYPES.kConstraintToggle, 1);
                cmd.SetToggleString((int)userfitConstraint2, ENUM_FIELD_TYPES.kConstraintToggle, 2);
                cmd.PutText(offset1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.TITLE_POS1, 1);
                cmd.PutText(offset2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.TITLE_POS1, 2);
                cmd.PutText(offset3.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.TITLE_POS1, 3);
                cmd.PutText(angleOffset1.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.kRotationTextfield, 1);
                cmd.PutText(angleOffset2.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.kRotationTextfield, 2);
                cmd.PutText(angleOffset3.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.kRotationTextfield, 3);

                // Each feature goes to row i + 1, and its ID is replaced by the name returned from
                // GetCommandNameByCommandId; this lookup is why CreateCommand stores the part
                // program first.
                for (int i = 0; i < featureList.Count; i++ )
                {
                    BestfitAlignFeature feature = featureList[i];
                    string commandName = GetCommandNameByCommandId(feature.FeatureID);
                    cmd.PutText(commandName, ENUM_FIELD_TYPES.kDatumTextfield, i + 1);
                    cmd.PutText(feature.Weight.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.kTargetFieldTextfield, i + 1);
                    // Booleans are written as 2 for true and 1 for false, matching the == 2 test
                    // in FromPcdmisCommand.
                    cmd.SetToggleString(feature.ItemUsed ? 2 : 1, ENUM_FIELD_TYPES.kToggleItemUse, i + 1);
                    cmd.SetToggleString(feature.UseX ? 2 : 1, ENUM_FIELD_TYPES.kToggleUseXDirection, i + 1);
                    cmd.SetToggleString(feature.UseY ? 2 : 1, ENUM_FIELD_TYPES.kToggleUseYDirection, i + 1);
                    cmd.SetToggleString(feature.UseZ ? 2 : 1, ENUM_FIELD_TYPES.kToggleUseZDirection, i + 1);

                }
                return true;
            }
            return false;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Store the reference to the part program so we can look up commands to build reference lists, if needed.
            PartProgram = partProgram;

            Commands pcDmisCommands = partProgram.Commands as Commands;
            // Appends a new automatic bestfit command through Add, passing true as the second
            // argument, and then fills it from this object's fields.
            Command cmd = pcDmisCommands.Add(OBTYPE.kAutomaticBestfit, true) as Command;
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override Command CreateCommand(PartProgram partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            // The map is stored before delegating, so it is already set when the one-argument
            // overload calls ToPcdmisCommand.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(partProgram);
        }


        /// <summary>
        /// Returns a deep copy built by the copy constructor, with each feature cloned.
        /// </summary>
        public override object Clone()
        {
            return new AlignByBestfitUser(this);
        }

        /// <summary>
        /// An equality test, not an ordering. It returns 0 only when obj is an AlignByBestfitUser,
        /// the base comparison gives 0, both constraints match, all six offsets differ by less than
        /// epsilon, and both feature lists have the same length with each pair comparing 0 in
        /// order. Every other case returns -1, and it never returns a positive value. For example,
        /// an Offset1 of 1.0 against 1.0 plus a difference smaller than epsilon still counts as
        /// equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByBestfitUser)
            {
                if (base.CompareTo(obj) == 0)
                {
                    AlignByBestfitUser bestfitAlignBlt = obj as AlignByBestfitUser;
                    if (userfitConstraint1 == bestfitAlignBlt.UserfitConstraint1 &&
                        userfitConstraint2 == bestfitAlignBlt.UserfitConstraint2 &&
                        Math.Abs(offset1 - bestfitAlignBlt.Offset1) < epsilon &&
                        Math.Abs(offset2 - bestfitAlignBlt.Offset2) < epsilon &&
                        Math.Abs(offset3 - bestfitAlignBlt.Offset3) < epsilon &&
                        Math.Abs(angleOffset1 - bestfitAlignBlt.AngleOffset1) < epsilon &&
                        Math.Abs(angleOffset2 - bestfitAlignBlt.AngleOffset2) < epsilon &&
                        Math.Abs(angleOffset3 - bestfitAlignBlt.AngleOffset3) < epsilon)
                    {
                        // The same features in a different order also give -1, because entries are
                        // compared by index.
                        if (featureList.Count != bestfitAlignBlt.FeatureList.Count)
                        {
                            return -1;
                        }
                        for (int i = 0; i < featureList.Count; i++)
                        {
                            if (featureList[i].CompareTo(bestfitAlignBlt.FeatureList[i]) != 0)
                            {
                                return -1;
                            }
                        }
                        return 0;
                    }
                    else
                    {
                        return -1;
                    }
                }
                else
                {
                    return -1;
                }
            }
            else
            {
                return -1;
            }
        }
    }
}
