/*
 * Holds the settings of a bestfit alignment command of type BFUSER_ALIGN, including its
 * translation and rotation constraints and its offsets, and moves them to and from a PCDLRN
 * Command. fromPcdmisCommand lets the base class read its fields first. It then reads two
 * constraint toggles, three translational and three angular offsets, and one row per feature until
 * the first blank reference ID. toPcdmisCommand writes the same fields at the same positions.
 * CreateCommand adds a new active BFUSER_ALIGN command to a part program and fills it through
 * toPcdmisCommand. Clone uses the copy constructor, and CompareTo is an equality test that returns
 * only 0 or -1.
 */
using System;
using System.Collections.Generic;

using PCDLRN;



namespace   RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    
    /// <summary>
    /// A custom bestfit alignment, “BESTFIT_ALIGN_USER”.
    /// </summary>
    public class AlignByBestfitUser : AlignByBestfit
    {
        /// <summary>
        /// Stored as an enum but exchanged with the command as an integer toggle at
        /// AUTOFIT_CONSTRAINT position 1, so the enum's numeric values must match the command's
        /// toggle numbers. Position 2 holds the rotation constraint below.
        /// </summary>
        private ConstrainTranslationEnum userfitConstraint1 = ConstrainTranslationEnum.ALL;

        /// <summary>
        /// The userfit translation constraint.
        /// <para>Cannot be <c>NONE</c>.</para>
        /// </summary>
        public ConstrainTranslationEnum UserfitConstraint1
        {
            get { return userfitConstraint1; }
            set { userfitConstraint1 = value; }
        }


        private ConstrainRotationEnum userfitConstraint2 = ConstrainRotationEnum.ALL;

        /// <summary>
        /// The userfit rotation constraint.
        /// <para>Cannot be <c>NONE</c>.</para>
        /// </summary>
        public ConstrainRotationEnum UserfitConstraint2
        {
            get { return userfitConstraint2; }
            set { userfitConstraint2 = value; }
        }


        /// <summary>
        /// The three offsets go to F_OFFSET positions 1 to 3, and the angular offsets below go to
        /// ANGLE_OFFSET positions 1 to 3. They are written with ToString and read back with
        /// Double.TryParse, both using the current culture, and text that does not parse reads as
        /// 0.
        /// </summary>
        private double offset1;

        /// <summary>
        /// The translational offset along X-axis.
        /// </summary>
        public double Offset1
        {
            get { return offset1; }
            set { offset1 = value; }
        }


        private double offset2;

        /// <summary>
        /// The translational offset along Y-axis.
        /// </summary>
        public double Offset2
        {
            get { return offset2; }
            set { offset2 = value; }
        }


        private double offset3;

        /// <summary>
        /// The translational offset along Z-axis.
        /// </summary>
        public double Offset3
        {
            get { return offset3; }
            set { offset3 = value; }
        }


        private double angleOffset1;

        /// <summary>
        /// The rotational angular offset about the X-axis.
        /// </summary>
        public double AngleOffset1
        {
            get { return angleOffset1; }
            set { angleOffset1 = value; }
        }


        private double angleOffset2;

        /// <summary>
        /// The rotational angular offset about the Y-axis.
        /// </summary>
        public double AngleOffset2
        {
            get { return angleOffset2; }
            set { angleOffset2 = value; }
        }


        private double angleOffset3;

        /// <summary>
        /// The rotational angular offset about the Z-axis.
        /// </summary>
        public double AngleOffset3
        {
            get { return angleOffset3; }
            set { angleOffset3 = value; }
        }


        /// <summary>
        /// List order is the command's row order: element i is written to and read from position i
        /// + 1 of REF_ID, WEIGHT and the ITEM_USED and DEV_X/Y/Z toggles. The setter stores the
        /// given list object itself.
        /// </summary>
        private List<BestfitAlignFeature> featureList = new List<BestfitAlignFeature>();

        /// <summary>
        /// A list of feature elements of the type <see cref="BestfitAlignFeature"/> 
        /// selected for bestfit alignment.
        /// </summary>
        public List<BestfitAlignFeature> FeatureList
        {
            get { return featureList; }
            set { featureList = value; }
        }
        
        
        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByBestfitUser"/> class.
        /// </summary>
        public AlignByBestfitUser() : base()
        {
            // Repeats the field initializers, so a new instance starts with both constraints at
            // ALL, every offset at 0 and an empty feature list.
            userfitConstraint1 = ConstrainTranslationEnum.ALL;
            userfitConstraint2 = ConstrainRotationEnum.ALL;

            offset1 = 0.0;
            offset2 = 0.0;
            offset3 = 0.0;

            angleOffset1 = 0.0;
            angleOffset2 = 0.0;
            angleOffset3 = 0.0;

            featureList = new List<BestfitAlignFeature>();
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByBestfitUser"/> class.
        /// </summary>
        /// <param name="bestfitAlignUser">An instance of <see cref="AlignByBestfitUser"/>.</param>
        public AlignByBestfitUser(AlignByBestfitUser bestfitAlignUser) : base(bestfitAlignUser)
        {
            // The base constructor has already copied the inherited settings, so this part copies
            // only the fields declared in this class.
            userfitConstraint1 = bestfitAlignUser.UserfitConstraint1;
            userfitConstraint2 = bestfitAlignUser.UserfitConstraint2;

            offset1 = bestfitAlignUser.Offset1;
            offset2 = bestfitAlignUser.Offset2;
            offset3 = bestfitAlignUser.Offset3;

            angleOffset1 = bestfitAlignUser.AngleOffset1;
            angleOffset2 = bestfitAlignUser.AngleOffset2;
            angleOffset3 = bestfitAlignUser.AngleOffset3;

            // A fresh list is built so the copy and the source never share one list object. Each
            // element added is the result of that feature's Clone call.
            featureList = new List<BestfitAlignFeature>();

            for (int i = 0; i < bestfitAlignUser.FeatureList.Count; i++)
            {
                featureList.Add((BestfitAlignFeature) bestfitAlignUser.FeatureList[i].Clone());
            }
        }


        /// <inheritdoc/>
        public override bool fromPcdmisCommand(Command cmd)
        {
            // A command of another type is rejected before anything is read, so the instance keeps
            // its previous values.
            if (cmd.Type != OBTYPE.BFUSER_ALIGN)
                return false;

            // The fields declared here are read only when the base class accepted the command;
            // otherwise they keep their previous values.
            if (base.fromPcdmisCommand(cmd) == true)
            {
                userfitConstraint1 = (ConstrainTranslationEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 1);
                userfitConstraint2 = (ConstrainRotationEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 2);

                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 1), out offset1);
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 2), out offset2);
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 3), out offset3);
                
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 1), out angleOffset1);
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 2), out angleOffset2);
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 3), out angleOffset3);

                // Cleared first so that rows from an earlier read do not remain beside the new
                // ones.
                featureList.Clear();

                bool usedAllAlignFeatures = true;
                int iIndex = 0;
                // Reads rows from position 1 upward and stops at the first ID that is empty or
                // only spaces. Example: IDs PNT1, PNT2 and then a blank give two features and
                // leave iIndex at 2.
                while (usedAllAlignFeatures == true)
                {
                    string featureID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, iIndex + 1);

                    if (string.IsNullOrEmpty(featureID.Trim()) == true)
                    {
                        usedAllAlignFeatures = false;
                        continue;
                    }

                    double weight = 0;
                    // A weight that does not parse becomes 0, because TryParse writes 0 to its
                    // output on failure.
                    Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.WEIGHT, iIndex + 1), out weight);

                    // A toggle value of 2 means true and any other value means false, matching the
                    // 2/1 pair that toPcdmisCommand writes.
                    bool itemUsed = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ITEM_USED, iIndex + 1) == 2 ? true : false;
                    bool useX = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DEV_X, iIndex + 1) == 2 ? true : false;
                    bool useY = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DEV_Y, iIndex + 1) == 2 ? true : false;
                    bool useZ = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DEV_Z, iIndex + 1) == 2 ? true : false;
                    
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

                    iIndex++;
                }
            }

            return true;
        }


        /// <inheritdoc/>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.BFUSER_ALIGN)
                return false;

            if (base.toPcdmisCommand(ref cmd) == true)
            {
                // The constraint enums are written as their integer values, the same numbers that
                // fromPcdmisCommand casts back.
                cmd.SetToggleString((int)(userfitConstraint1), ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 1);
                cmd.SetToggleString((int)(userfitConstraint2), ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 2);

                // Written with the current culture's number format, which the Double.TryParse
                // calls in fromPcdmisCommand also use, so text written here parses back under the
                // same culture.
                cmd.PutText(offset1.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 1);
                cmd.PutText(offset2.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 2);
                cmd.PutText(offset3.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 3);
                
                cmd.PutText(angleOffset1.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 1);
                cmd.PutText(angleOffset2.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 2);
                cmd.PutText(angleOffset3.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 3);

                // Only the current features are written. Feature IDs at positions past the list's
                // count are blanked, so a read stops after the current features.
                for (int i = 0; i < featureList.Count; i++)
                {
                    BestfitAlignFeature feature = featureList[i];

                    cmd.PutText(feature.FeatureID, ENUM_FIELD_TYPES.REF_ID, i + 1);
                    cmd.PutText(feature.Weight.ToString(), ENUM_FIELD_TYPES.WEIGHT, i + 1);

                    cmd.SetToggleString((feature.ItemUsed == true ? 2 : 1), ENUM_FIELD_TYPES.ITEM_USED, i + 1);
                    cmd.SetToggleString((feature.UseX == true ? 2 : 1), ENUM_FIELD_TYPES.DEV_X, i + 1);
                    cmd.SetToggleString((feature.UseY == true ? 2 : 1), ENUM_FIELD_TYPES.DEV_Y, i + 1);
                    cmd.SetToggleString((feature.UseZ == true ? 2 : 1), ENUM_FIELD_TYPES.DEV_Z, i + 1);
                }

                clearRefIdsAfter(cmd, featureList.Count);
            }

            return true;
        }


        /// <inheritdoc/>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // The command is created active and as BFUSER_ALIGN, so the type check in
            // toPcdmisCommand passes; the bool it returns is not used.
            Command cmdBestfitAlignUser = partProgram.Commands.Add(OBTYPE.BFUSER_ALIGN, isActive: true);
            toPcdmisCommand(ref cmdBestfitAlignUser);

            return cmdBestfitAlignUser;
        }


        /// <inheritdoc/>
        public override object Clone()
        {
            return new AlignByBestfitUser(this);
        }


        /// <inheritdoc/>
        public override int CompareTo(object obj)
        {
            // Returns only 0 or -1 and gives no order between unequal instances, so it works as an
            // equality test and not as a sort key. A different type, a base-class difference or
            // any field difference gives -1.
            if (obj is AlignByBestfitUser == true)
            {
                if (base.CompareTo(obj) == 0)
                {
                    AlignByBestfitUser alignBestfitUser = (AlignByBestfitUser)obj;

                    // Constraints must match exactly. Each offset matches when the absolute
                    // difference is below 0.00001, so 1.000004 and 1.000012 (difference 0.000008)
                    // match, while 1.0 and 1.00002 do not.
                    if (userfitConstraint1 == alignBestfitUser.UserfitConstraint1 &&
                        userfitConstraint2 == alignBestfitUser.UserfitConstraint2 &&
                        Math.Abs(offset1 - alignBestfitUser.Offset1) < 0.00001 &&
                        Math.Abs(offset2 - alignBestfitUser.Offset2) < 0.00001 &&
                        Math.Abs(offset3 - alignBestfitUser.Offset3) < 0.00001 &&
                        Math.Abs(angleOffset1 - alignBestfitUser.AngleOffset1) < 0.00001 &&
                        Math.Abs(angleOffset2 - alignBestfitUser.AngleOffset2) < 0.00001 &&
                        Math.Abs(angleOffset3 - alignBestfitUser.AngleOffset3) < 0.00001)
                    {
                        // Lists of different lengths differ. Lists of equal length are compared
                        // element by element in order, so the same features in another order give
                        // -1.
                        if (featureList.Count != alignBestfitUser.FeatureList.Count)
                            return -1;

                        for (int i = 0; i < featureList.Count; i++)
                        {
                            if (featureList[i].CompareTo(alignBestfitUser.FeatureList[i]) != 0)
                                return -1;
                        }

                        return 0;
                    }

                    return -1;
                } 

                return -1;
            }

            return -1;
        }
    }
}
