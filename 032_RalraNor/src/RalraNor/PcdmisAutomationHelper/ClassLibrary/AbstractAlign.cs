/*
 * Maps best-fit alignment commands of a PCDLRN part program to and from plain settings objects.
 * AlignByBestfit reads and writes the settings shared by the three best-fit command types.
 * AlignByBestfit2D and AlignByBestfit3D first check for their own command type, then call the base
 * for the shared fields, then handle their own offsets and the indexed feature list. Toggle fields
 * map true to 2 and false to 1, and numeric fields travel as text. Clone gives copies, CompareTo
 * gives an equality test, and CreateCommand adds a command to a part program and fills it through
 * toPcdmisCommand.
 */
using System;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Contract for an alignment that can be read from, written to and created as a PCDLRN command.
    /// In the implementations below, both conversion methods return false and change nothing when
    /// the command type does not match.
    /// </summary>
    public abstract class AlignAction : IPCDCommandConvertable, IPCDCommandCreatable, ICloneable, IComparable
    {
        /// <summary>
        /// Fills this object from cmd. The implementations here return false for a command type
        /// they do not handle.
        /// </summary>
        public abstract bool fromPcdmisCommand(Command cmd);

        /// <summary>
        /// Writes this object's settings into cmd. The implementations return false when the
        /// command type does not match.
        /// </summary>
        public abstract bool toPcdmisCommand(ref Command cmd);

        /// <summary>
        /// Adds a new command for this alignment to partProgram and returns it.
        /// </summary>
        public abstract Command CreateCommand(PartProgram partProgram);
        #region ICloneable Members
        public abstract object Clone();
        #endregion
        #region IComparable Member
        /// <summary>
        /// The implementations below return only 0 for equal settings and -1 otherwise, so the
        /// result is an equality test and gives no ordering.
        /// </summary>
        public abstract int CompareTo(object obj);
        #endregion
    }

    /// <summary>
    /// Holds the settings shared by the 2D, 3D and user best-fit command types. FeatureList lives
    /// here, but only the 2D and 3D subclasses read it from a command or write it to one.
    /// </summary>
    public class AlignByBestfit : AlignAction
    {
        private bool showIDs = true;
        private bool showDetails = false;
        private bool createWeights = false;
        /// <summary>
        /// Travels as DEV_THRESHOLD text. Text that fails to parse reads back as 0.
        /// </summary>
        private double deviationThreshold = 0;
        private bool iterateAndRePierceCAD = false;
        private double cadTolerance = 0;
        /// <summary>
        /// Defaults to 100, but a NUM_ITERATIONS text that int.TryParse rejects sets it to 0 on
        /// read.
        /// </summary>
        private int numberOfIterations = 100;
        /// <summary>
        /// Ordered as the command's feature indexes: element 0 belongs to index 1.
        /// </summary>
        private System.Collections.Generic.List<BestfitAlignFeature> featureList = new System.Collections.Generic.List<BestfitAlignFeature>();
        public bool ShowIDs
        {
            get => showIDs;
            set => showIDs = value;
        }
        public bool ShowDetails
        {
            get => showDetails;
            set => showDetails = value;
        }
        public bool CreateWeights
        {
            get => createWeights;
            set => createWeights = value;
        }
        public double DeviationThreshold
        {
            get => deviationThreshold;
            set => deviationThreshold = value;
        }
        public bool IterateAndRePierceCAD
        {
            get => iterateAndRePierceCAD;
            set => iterateAndRePierceCAD = value;
        }
        public double CadTolerance
        {
            get => cadTolerance;
            set => cadTolerance = value;
        }
        public int NumberOfIterations
        {
            get => numberOfIterations;
            set => numberOfIterations = value;
        }
        public System.Collections.Generic.List<BestfitAlignFeature> FeatureList
        {
            get => featureList;
            set => featureList = value;
        }
        /// <summary>
        /// Sets the same defaults as the field initializers.
        /// </summary>
        public AlignByBestfit()
        {
            showIDs = true;
            showDetails = false;
            createWeights = false;
            deviationThreshold = 0;
            iterateAndRePierceCAD = false;
            cadTolerance = 0;
            numberOfIterations = 100;
            featureList = new System.Collections.Generic.List<BestfitAlignFeature>();
        }
        /// <summary>
        /// Copies the scalar settings only. FeatureList keeps the empty list from the field
        /// initializer, so a copy of a plain AlignByBestfit has no features. The subclass copy
        /// constructors replace the list with clones of each feature.
        /// </summary>
        public AlignByBestfit(AlignByBestfit bestfitAlign)
        {
            this.showIDs = bestfitAlign.ShowIDs;
            this.showDetails = bestfitAlign.ShowDetails;
            this.deviationThreshold = bestfitAlign.DeviationThreshold;
            this.iterateAndRePierceCAD = bestfitAlign.IterateAndRePierceCAD;
            this.cadTolerance = bestfitAlign.CadTolerance;
            this.numberOfIterations = bestfitAlign.NumberOfIterations;
            this.createWeights = bestfitAlign.CreateWeights;
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Accepts any of the three best-fit types, so each subclass checks its own type before
            // calling here.
            if (!(cmd.Type == PCDLRN.OBTYPE.BF2D_ALIGN || cmd.Type == PCDLRN.OBTYPE.BF3D_ALIGN || cmd.Type == PCDLRN.OBTYPE.BFUSER_ALIGN))
            {
                return false;
            }

            // A toggle value of 2 means on. Any other value, including 1, reads as false.
            this.showIDs = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 0) == 2;
            this.showDetails = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_DETAILS, 0) == 2;
            this.createWeights = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.CREATE_WEIGHTS, 0) == 2;
            // double.TryParse uses the current culture and writes 0 to the field when the text
            // does not parse. A bad value therefore overwrites the previous setting instead of
            // keeping it.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DEV_THRESHOLD, 0), out this.deviationThreshold);
            this.iterateAndRePierceCAD = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.REPIERCE_CAD, 0) == 2;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0), out this.cadTolerance);
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.NUM_ITERATIONS, 0), out this.numberOfIterations);

            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!(cmd.Type == PCDLRN.OBTYPE.BF2D_ALIGN || cmd.Type == PCDLRN.OBTYPE.BF3D_ALIGN || cmd.Type == PCDLRN.OBTYPE.BFUSER_ALIGN))
            {
                return false;
            }

            // Writes 2 for true and 1 for false, mirroring the == 2 test in fromPcdmisCommand.
            cmd.SetToggleString(this.showIDs ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 0);
            cmd.SetToggleString(this.showDetails ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
            cmd.SetToggleString(this.createWeights ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.CREATE_WEIGHTS, 0);
            // double.ToString uses the current culture, the same culture double.TryParse uses on
            // read, so a value round-trips when both run under that culture.
            cmd.PutText(this.deviationThreshold.ToString(), PCDLRN.ENUM_FIELD_TYPES.DEV_THRESHOLD, 0);
            cmd.SetToggleString(this.iterateAndRePierceCAD ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.REPIERCE_CAD, 0);
            cmd.PutText(this.cadTolerance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            cmd.PutText(this.numberOfIterations.ToString(), PCDLRN.ENUM_FIELD_TYPES.NUM_ITERATIONS, 0);

            return true;
        }

        /// <summary>
        /// Blanks the feature IDs that the command holds past the first count, last first, so a
        /// read stops after the current features.
        /// </summary>
        protected static void clearRefIdsAfter(Command cmd, int count)
        {
            int last = count;
            // Walks forward from count + 1 while REF_ID holds non-blank text, to find the last
            // filled index. Example: with IDs at indexes 1 to 5 and count 3, last moves from 3 to
            // 4 to 5 and stops because index 6 is blank.
            while (!string.IsNullOrEmpty(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, last + 1).Trim()))
            {
                last++;
            }
            // In that example, indexes 5 and 4 are blanked, and indexes up to count are left for
            // the caller to overwrite. Only REF_ID is cleared, so the other per-index fields keep
            // their old values.
            for (int j = last; j > count; j--)
            {
                cmd.PutText("", PCDLRN.ENUM_FIELD_TYPES.REF_ID, j);
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The base accepts three command types, so it has no single type to add. The 2D and 3D
            // subclasses override this.
            throw new NotSupportedException();
        }

        public override object Clone()
        {
            // Goes through the copy constructor, so the clone has an empty FeatureList.
            return new AlignByBestfit(this);
        }

        public override int CompareTo(object obj)
        {
            // The is test is also true for subclasses, which lets the 2D and 3D CompareTo call
            // this method for the shared fields.
            if (obj is AlignByBestfit)
            {
                AlignByBestfit al = obj as AlignByBestfit;
                // Doubles count as equal within 0.00001. numberOfIterations is an int, so its
                // difference must be exactly 0 to pass. FeatureList is not compared here.
                if (this.showIDs == al.ShowIDs && this.showDetails == al.ShowDetails && this.iterateAndRePierceCAD == al.IterateAndRePierceCAD && Math.Abs(this.cadTolerance - al.CadTolerance) < 0.00001 && Math.Abs(this.numberOfIterations - al.NumberOfIterations) < 0.00001 && this.createWeights == al.CreateWeights && Math.Abs(this.deviationThreshold - al.DeviationThreshold) < 0.00001)
                {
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
    }
    /// <summary>
    /// Two-dimensional best fit. It adds an axis, a math type, scaling, an autofit constraint,
    /// three offsets and one angle offset to the shared settings, and it reads and writes the
    /// per-index feature list.
    /// </summary>
    public class AlignByBestfit2D : AlignByBestfit
    {
        /// <summary>
        /// The enum fields are cast to and from the command's integer toggle values. Each member's
        /// value must therefore equal the toggle number the command uses for it.
        /// </summary>
        private AxisType axis = AxisType.ZPLUS;
        private AlignBesifitMathTypeEnum bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
        private bool useScaling = false;
        private double scaling = 0;
        private AutofitConstraintEnum autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
        private double offset1 = 0;
        private double offset2 = 0;
        private double offset3 = 0;
        private double angleOffset = 0;

        public AxisType Axis
        {
            get => axis;
            set => axis = value;
        }
        public AlignBesifitMathTypeEnum BestFitMathType
        {
            get => bestFitMathType;
            set => bestFitMathType = value;
        }
        public bool UseScaling
        {
            get => useScaling;
            set => useScaling = value;
        }
        public double Scaling
        {
            get => scaling;
            set => scaling = value;
        }
        public AutofitConstraintEnum AutofitConstraint
        {
            get => autofitConstraint;
            set => autofitConstraint = value;
        }
        public double Offset1
        {
            get => offset1;
            set => offset1 = value;
        }
        public double Offset2
        {
            get => offset2;
            set => offset2 = value;
        }
        public double Offset3
        {
            get => offset3;
            set => offset3 = value;
        }
        public double AngleOffset
        {
            get => angleOffset;
            set => angleOffset = value;
        }
        /// <summary>
        /// Calls the base constructor for the shared defaults, then sets the same 2D defaults as
        /// the initializers.
        /// </summary>
        public AlignByBestfit2D() : base()
        {
            axis = AxisType.ZPLUS;
            bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
            useScaling = false;
            scaling = 0;
            autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
            offset1 = 0;
            offset2 = 0;
            offset3 = 0;
            angleOffset = 0;
        }
        /// <summary>
        /// The base copy constructor copies the shared scalars, and the 2D fields follow here.
        /// </summary>
        public AlignByBestfit2D(AlignByBestfit2D bestfitAlign2D) : base((AlignByBestfit)bestfitAlign2D)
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
            this.angleOffset = bestfitAlign2D.AngleOffset;
            // Each feature is cloned, so edits to the copy's features do not reach the source. The
            // list order is kept, and CompareTo depends on that order.
            this.FeatureList = new System.Collections.Generic.List<BestfitAlignFeature>();
            for (int i = 0; i < bestfitAlign2D.FeatureList.Count; i++)
            {
                this.FeatureList.Add(((BestfitAlignFeature)bestfitAlign2D.FeatureList[i].Clone()));
            }
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // This check is narrower than the base check: a 3D or user best-fit command is
            // rejected here even though the base would accept it.
            if (cmd.Type != PCDLRN.OBTYPE.BF2D_ALIGN)
            {
                return false;
            }

            // After the type check above, the base call returns true, so this branch runs for
            // every 2D command.
            if (base.fromPcdmisCommand(cmd) == true)
            {
                // The raw toggle integer is cast with no range check, so an unknown value becomes
                // an unnamed enum value and raises no error.
                this.axis = (AxisType)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.AXIS, 0);
                this.bestFitMathType = (AlignBesifitMathTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                this.useScaling = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.USE_SCALING, 0) == 2;
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCALING, 0), out this.scaling);
                this.autofitConstraint = (AutofitConstraintEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0);
                // The three offsets sit at indexes 1 to 3 of F_OFFSET, while the single 2D angle
                // offset is at index 0.
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1), out this.offset1);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 2), out this.offset2);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 3), out this.offset3);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0), out this.angleOffset);
                // The list is rebuilt from the command, so features added in code before the read
                // are dropped.
                this.FeatureList.Clear();
                bool b = true;
                int i = 0;
                // Reads features from index 1 until the first empty or whitespace REF_ID. A gap
                // stops the read: IDs at indexes 1, 2 and 4 give a list of two.
                while (b == true)
                {
                    string text = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
                    if (string.IsNullOrEmpty(text.Trim()))
                    {
                        b = false;
                    }
                    else
                    {
                        // Enum.Parse throws ArgumentException when the FEAT_TYPE text names no
                        // BestfitFeatureTypeEnum member. The read then ends with FeatureList
                        // holding only the features before that index.
                        BestfitFeatureTypeEnum fType = (BestfitFeatureTypeEnum)Enum.Parse(typeof(BestfitFeatureTypeEnum), cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FEAT_TYPE, i + 1));
                        double weight = 0;
                        double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.WEIGHT, i + 1), out weight);
                        bool itemUsed = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ITEM_USED, i + 1) == 2;
                        bool useX = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DEV_X, i + 1) == 2;
                        bool useY = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DEV_Y, i + 1) == 2;
                        bool useZ = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DEV_Z, i + 1) == 2;

                        // The REF_ID text is stored untrimmed as the feature ID.
                        BestfitAlignFeature feature = new BestfitAlignFeature() { FeatureID = text, Weight = weight, ItemUsed = itemUsed, UseX = useX, UseY = useY, UseZ = useZ };
                        this.FeatureList.Add(feature);
                        i++;
                    }
                }
            }
            return true;
        }
        /// <summary>
        /// Writes features at indexes 1 to Count and clears the REF_ID of any features already on
        /// the command beyond Count.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.BF2D_ALIGN)
            {
                return false;
            }

            // The base writes the shared fields first. It returns true here because the type has
            // already been checked.
            if (base.toPcdmisCommand(ref cmd) == true)
            {
                // Casting back to int writes the same toggle numbers that fromPcdmisCommand cast
                // from.
                cmd.SetToggleString((int)this.bestFitMathType, PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                cmd.SetToggleString((int)this.axis, PCDLRN.ENUM_FIELD_TYPES.AXIS, 0);
                cmd.SetToggleString(this.useScaling ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.USE_SCALING, 0);
                cmd.PutText(this.scaling.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCALING, 0);
                cmd.SetToggleString((int)this.autofitConstraint, PCDLRN.ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0);
                cmd.PutText(this.offset1.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1);
                cmd.PutText(this.offset2.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 2);
                cmd.PutText(this.offset3.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 3);
                cmd.PutText(this.angleOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0);

                // Runs before the loop so that a shorter list leaves no old REF_ID after index
                // Count. Without it, a later fromPcdmisCommand would read the old features back
                // in.
                clearRefIdsAfter(cmd, FeatureList.Count);

                // An empty FeatureList writes nothing here, and the clear above has then blanked
                // every REF_ID from index 1.
                for (int i = 0; i < FeatureList.Count; i++)
                {
                    BestfitAlignFeature feature = FeatureList[i];
                    cmd.PutText(feature.FeatureID, PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
                    cmd.PutText(feature.Weight.ToString(), PCDLRN.ENUM_FIELD_TYPES.WEIGHT, i + 1);
                    cmd.SetToggleString(feature.ItemUsed ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.ITEM_USED, i + 1);
                    cmd.SetToggleString(feature.UseX ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DEV_X, i + 1);
                    cmd.SetToggleString(feature.UseY ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DEV_Y, i + 1);
                    cmd.SetToggleString(feature.UseZ ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DEV_Z, i + 1);
                }

            }
            return true;
        }
        public override Command CreateCommand(PartProgram partProgram)
        {
            // The new command has type BF2D_ALIGN, so the type check in toPcdmisCommand passes and
            // the settings are written. Its bool result is not used.
            Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.BF2D_ALIGN, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }
        public override object Clone()
        {
            // Unlike the base clone, this copy carries cloned features.
            return new AlignByBestfit2D(this);
        }
        public override int CompareTo(object obj)
        {
            if (obj is AlignByBestfit2D)
            {
                // Checks the shared fields first. The as cast below cannot give null because the
                // is test passed.
                if (base.CompareTo(obj) == 0)
                {
                    AlignByBestfit2D bfAlign = obj as AlignByBestfit2D;
                    // Scaling is compared exactly, while the offsets and the angle offset allow a
                    // difference of 0.00001.
                    if (this.axis == bfAlign.Axis && this.autofitConstraint == bfAlign.AutofitConstraint && this.bestFitMathType == bfAlign.BestFitMathType && this.useScaling == bfAlign.UseScaling && this.scaling == bfAlign.Scaling && Math.Abs(this.offset1 - bfAlign.Offset1) < 0.00001 && Math.Abs(this.offset2 - bfAlign.Offset2) < 0.00001 && Math.Abs(this.offset3 - bfAlign.Offset3) < 0.00001 && Math.Abs(this.angleOffset - bfAlign.AngleOffset) < 0.00001)
                    {
                        // Features are compared by position, so the same features in another order
                        // count as different.
                        if (FeatureList.Count != bfAlign.FeatureList.Count)
                        {
                            return -1;
                        }
                        for (int i = 0; i < FeatureList.Count; i++)
                        {
                            if (FeatureList[i].CompareTo(bfAlign.FeatureList[i]) != 0)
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
    /// <summary>
    /// Three-dimensional best fit: like the 2D class, but with no axis and with three angle
    /// offsets.
    /// </summary>
    public class AlignByBestfit3D : AlignByBestfit
    {
        private AlignBesifitMathTypeEnum bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
        private bool useScaling = false;
        private double scaling = 0;
        private AutofitConstraintEnum autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
        private double offset1 = 0;
        private double offset2 = 0;
        private double offset3 = 0;
        /// <summary>
        /// The three angle offsets are stored at ANGLE_OFFSET indexes 1 to 3, unlike the single 2D
        /// angle offset at index 0.
        /// </summary>
        private double angleOffset1 = 0;
        private double angleOffset2 = 0;
        private double angleOffset3 = 0;

        public AlignBesifitMathTypeEnum BestFitMathType
        {
            get => bestFitMathType;
            set => bestFitMathType = value;
        }
        public bool UseScaling
        {
            get => useScaling;
            set => useScaling = value;
        }
        public double Scaling
        {
            get => scaling;
            set => scaling = value;
        }
        public AutofitConstraintEnum AutofitConstraint
        {
            get => autofitConstraint;
            set => autofitConstraint = value;
        }
        public double Offset1
        {
            get => offset1;
            set => offset1 = value;
        }
        public double Offset2
        {
            get => offset2;
            set => offset2 = value;
        }
        public double Offset3
        {
            get => offset3;
            set => offset3 = value;
        }
        public double AngleOffset1
        {
            get => angleOffset1;
            set => angleOffset1 = value;
        }
        public double AngleOffset2
        {
            get => angleOffset2;
            set => angleOffset2 = value;
        }
        public double AngleOffset3
        {
            get => angleOffset3;
            set => angleOffset3 = value;
        }

        public AlignByBestfit3D() : base()
        {
            bestFitMathType = AlignBesifitMathTypeEnum.LEAST_SQR;
            useScaling = false;
            scaling = 0;
            autofitConstraint = AutofitConstraintEnum.ROTANDTRANS;
            offset1 = 0;
            offset2 = 0;
            offset3 = 0;
            angleOffset1 = 0;
            angleOffset2 = 0;
            angleOffset3 = 0;
        }
        /// <summary>
        /// Follows the same copy rule as the 2D class: the scalars here, then cloned features.
        /// </summary>
        public AlignByBestfit3D(AlignByBestfit3D bestfitAlign3D) : base((AlignByBestfit)bestfitAlign3D)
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
            this.FeatureList = new System.Collections.Generic.List<BestfitAlignFeature>();
            for (int i = 0; i < bestfitAlign3D.FeatureList.Count; i++)
            {
                this.FeatureList.Add(((BestfitAlignFeature)bestfitAlign3D.FeatureList[i].Clone()));
            }
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Accepts only BF3D_ALIGN, so a 2D command passed here returns false without changing
            // this object.
            if (cmd.Type != PCDLRN.OBTYPE.BF3D_ALIGN)
            {
                return false;
            }

            if (base.fromPcdmisCommand(cmd) == true)
            {
                this.useScaling = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.USE_SCALING, 0) == 2;
                this.bestFitMathType = (AlignBesifitMathTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCALING, 0), out this.scaling);
                this.autofitConstraint = (AutofitConstraintEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1), out this.offset1);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 2), out this.offset2);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 3), out this.offset3);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 1), out this.angleOffset1);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 2), out this.angleOffset2);
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 3), out this.angleOffset3);
                // Uses the same read loop as the 2D class. It runs from index 1 to the first blank
                // REF_ID, and Enum.Parse throws on an unknown FEAT_TYPE text.
                this.FeatureList.Clear();
                bool b = true;
                int i = 0;
                while (b == true)
                {
                    string text = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
                    if (string.IsNullOrEmpty(text.Trim()))
                    {
                        b = false;
                    }
                    else
                    {
                        BestfitFeatureTypeEnum fType = (BestfitFeatureTypeEnum)Enum.Parse(typeof(BestfitFeatureTypeEnum), cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FEAT_TYPE, i + 1));
                        double weight = 0;
                        double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.WEIGHT, i + 1), out weight);
                        bool itemUsed = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ITEM_USED, i + 1) == 2;
                        bool useX = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DEV_X, i + 1) == 2;
                        bool useY = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DEV_Y, i + 1) == 2;
                        bool useZ = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DEV_Z, i + 1) == 2;

                        BestfitAlignFeature feature = new BestfitAlignFeature() { FeatureID = text, Weight = weight, ItemUsed = itemUsed, UseX = useX, UseY = useY, UseZ = useZ };
                        this.FeatureList.Add(feature);
                        i++;
                    }
                }
            }
            return true;
        }
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.BF3D_ALIGN)
            {
                return false;
            }

            if (base.toPcdmisCommand(ref cmd) == true)
            {
                // No AXIS toggle is written for the 3D type.
                cmd.SetToggleString((int)this.bestFitMathType, PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                cmd.SetToggleString(this.useScaling ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.USE_SCALING, 0);
                cmd.PutText(this.scaling.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCALING, 0);
                cmd.SetToggleString((int)this.autofitConstraint, PCDLRN.ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0);
                cmd.PutText(this.offset1.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1);
                cmd.PutText(this.offset2.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 2);
                cmd.PutText(this.offset3.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 3);
                cmd.PutText(this.angleOffset1.ToString(), PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 1);
                cmd.PutText(this.angleOffset2.ToString(), PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 2);
                cmd.PutText(this.angleOffset3.ToString(), PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 3);

                // Clears stale REF_IDs past Count before the new ones are written, as in the 2D
                // class.
                clearRefIdsAfter(cmd, FeatureList.Count);

                for (int i = 0; i < FeatureList.Count; i++)
                {
                    BestfitAlignFeature feature = FeatureList[i];
                    cmd.PutText(feature.FeatureID, PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
                    cmd.PutText(feature.Weight.ToString(), PCDLRN.ENUM_FIELD_TYPES.WEIGHT, i + 1);
                    cmd.SetToggleString(feature.ItemUsed ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.ITEM_USED, i + 1);
                    cmd.SetToggleString(feature.UseX ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DEV_X, i + 1);
                    cmd.SetToggleString(feature.UseY ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DEV_Y, i + 1);
                    cmd.SetToggleString(feature.UseZ ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DEV_Z, i + 1);
                }

            }
            return true;
        }
        public override Command CreateCommand(PartProgram partProgram)
        {
            // Creates a BF3D_ALIGN command so that the type check in toPcdmisCommand passes.
            Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.BF3D_ALIGN, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }
        public override object Clone()
        {
            return new AlignByBestfit3D(this);
        }
        public override int CompareTo(object obj)
        {
            if (obj is AlignByBestfit3D)
            {
                if (base.CompareTo(obj) == 0)
                {
                    AlignByBestfit3D bfAlign = obj as AlignByBestfit3D;
                    // The 3D set has no axis. Scaling is compared exactly, and all six offsets use
                    // the 0.00001 tolerance.
                    if (this.autofitConstraint == bfAlign.AutofitConstraint && this.bestFitMathType == bfAlign.BestFitMathType && this.useScaling == bfAlign.UseScaling && this.scaling == bfAlign.Scaling && Math.Abs(this.offset1 - bfAlign.Offset1) < 0.00001 && Math.Abs(this.offset2 - bfAlign.Offset2) < 0.00001 && Math.Abs(this.offset3 - bfAlign.Offset3) < 0.00001 && Math.Abs(this.angleOffset1 - bfAlign.AngleOffset1) < 0.00001 && Math.Abs(this.angleOffset2 - bfAlign.AngleOffset2) < 0.00001 && Math.Abs(this.angleOffset3 - bfAlign.AngleOffset3) < 0.00001)
                    {
                        // The feature lists must match in length and in order.
                        if (FeatureList.Count != bfAlign.FeatureList.Count)
                        {
                            return -1;
                        }
                        for (int i = 0; i < FeatureList.Count; i++)
                        {
                            if (FeatureList[i].CompareTo(bfAlign.FeatureList[i]) != 0)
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
