/*
 * Holds best-fit alignment settings and translates them both ways between plain fields and a
 * PCDLRN alignment command. The base class reads and writes the settings shared by the 2D, 3D and
 * user best-fit command types. The 2D and 3D subclasses first narrow the accepted command type,
 * then call the base, then handle their own scaling, math type, offsets and per-feature rows.
 * Command-level fields use field index 0, while feature rows use indices 1, 2, 3 and so on.
 * Cloning goes through copy constructors, and CompareTo acts as an equality test that returns only
 * 0 or -1.
 */
using System;
using System.Collections.Generic;
using PCDLRN;

namespace ExecutionTimeCalibrationTool.Models
{
    /// <summary>
    /// Field initializers and the parameterless constructor set the same defaults: ShowIDs on,
    /// every other toggle off, both doubles 0, and 100 iterations.
    /// </summary>
    public class AlignByBestfit : AlignAction
    {
        private bool showIDs = true;
        private bool showDetails = false;
        private bool createWeights = false;
        private double deviationThreshold = 0;
        private bool iterateAndRePierceCAD = false;
        private double cadTolerance = 0;
        private int numberOfIterations = 100;
        /// <summary>
        /// Within this document, only the 2D and 3D subclasses fill, write, copy and compare this
        /// list; the base class never touches its contents.
        /// </summary>
        private List<BestfitAlignFeature> featureList = new List<BestfitAlignFeature>();

        public bool ShowIDs
        {
            get { return showIDs; }
            set { showIDs = value; }
        }

        public bool ShowDetails
        {
            get { return showDetails; }
            set { showDetails = value; }
        }

        public bool CreateWeights
        {
            get { return createWeights; }
            set { createWeights = value; }
        }

        public double DeviationThreshold
        {
            get { return deviationThreshold; }
            set { deviationThreshold = value; }
        }

        public bool IterateAndRePierceCAD
        {
            get { return iterateAndRePierceCAD; }
            set { iterateAndRePierceCAD = value; }
        }

        public double CadTolerance
        {
            get { return cadTolerance; }
            set { cadTolerance = value; }
        }

        public int NumberOfIterations
        {
            get { return numberOfIterations; }
            set { numberOfIterations = value; }
        }

        /// <summary>
        /// The setter replaces the list reference, and the subclass copy constructors use it to
        /// install a fresh list before adding cloned features.
        /// </summary>
        public List<BestfitAlignFeature> FeatureList
        {
            get { return featureList; }
            set { featureList = value; }
        }

        public AlignByBestfit() 
        {
            showIDs = true;
            showDetails = false;
            createWeights = false;
            deviationThreshold = 0;
            iterateAndRePierceCAD = false;
            cadTolerance = 0;
            numberOfIterations = 100;
            featureList = new List<BestfitAlignFeature>();
        }

        /// <summary>
        /// Copies only the scalar settings, and in a different order from the field list.
        /// featureList keeps the new empty list from its field initializer; the 2D and 3D copy
        /// constructors then refill it with cloned features.
        /// </summary>
        public AlignByBestfit(AlignByBestfit bestfitAlign)
        {
            showIDs = bestfitAlign.ShowIDs;
            showDetails = bestfitAlign.ShowDetails;
            deviationThreshold = bestfitAlign.DeviationThreshold;
            iterateAndRePierceCAD = bestfitAlign.IterateAndRePierceCAD;
            cadTolerance = bestfitAlign.CadTolerance;
            numberOfIterations = bestfitAlign.NumberOfIterations;
            createWeights = bestfitAlign.CreateWeights;
        }

        /// <summary>
        /// Accepts any of the three best-fit command types. For any other type it returns false and
        /// leaves every field unchanged.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.BF2D_ALIGN && cmd.Type != OBTYPE.BF3D_ALIGN && cmd.Type != OBTYPE.BFUSER_ALIGN)
                return false;
            // A toggle counts as on only when the indexer value equals 2, so 1 or any other number
            // reads as off; toPcdmisCommand writes 2 or 1 to match.
            showIDs = (int)cmd[ENUM_FIELD_TYPES.SHOW_IDS, 0] == 2;
            showDetails = (int)cmd[ENUM_FIELD_TYPES.SHOW_DETAILS, 0] == 2;
            createWeights = (int)cmd[ENUM_FIELD_TYPES.CREATE_WEIGHTS, 0] == 2;
            // double.TryParse sets its out field to 0 when the text does not parse, so unreadable
            // text resets the field rather than keeping its old value. The same holds for the
            // tolerance and the iteration count below; for example, bad iteration text turns the
            // default 100 into 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.DEV_THRESHOLD, 0), out deviationThreshold);
            iterateAndRePierceCAD = (int)cmd[ENUM_FIELD_TYPES.REPIERCE_CAD, 0] == 2;
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOLERANCE, 0), out cadTolerance);
            Int32.TryParse(cmd.GetText(ENUM_FIELD_TYPES.NUM_ITERATIONS, 0), out numberOfIterations);
            return true;
        }

        /// <summary>
        /// Writes the shared settings with the encoding the reader expects: 2 for on, 1 for off,
        /// and numbers as ToString text. ToString and TryParse both use the current culture, so a
        /// value written and read back under the same culture keeps its decimal separator.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.BF2D_ALIGN && cmd.Type != OBTYPE.BF3D_ALIGN && cmd.Type != OBTYPE.BFUSER_ALIGN)
                return false;

            cmd.SetToggleString(showIDs ? 2 : 1, ENUM_FIELD_TYPES.SHOW_IDS, 0);
            cmd.SetToggleString(showDetails ? 2 : 1, ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
            cmd.SetToggleString(createWeights ? 2 : 1, ENUM_FIELD_TYPES.CREATE_WEIGHTS, 0);
            cmd.PutText(deviationThreshold.ToString(), ENUM_FIELD_TYPES.DEV_THRESHOLD, 0);
            cmd.SetToggleString(iterateAndRePierceCAD ? 2 : 1, ENUM_FIELD_TYPES.REPIERCE_CAD, 0);
            cmd.PutText(cadTolerance.ToString(), ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            cmd.PutText(numberOfIterations.ToString(), ENUM_FIELD_TYPES.NUM_ITERATIONS, 0);
            return true;
        }

        /// <summary>
        /// The base class builds no command and returns null. Only the 2D and 3D overrides add and
        /// fill a real command.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            return null;
        }

        /// <summary>
        /// Goes through the copy constructor, so a clone of a plain AlignByBestfit starts with an
        /// empty feature list.
        /// </summary>
        public override object Clone()
        {
            return new AlignByBestfit(this);
        }

        /// <summary>
        /// Returns 0 when every shared setting matches: booleans exactly and doubles within
        /// 0.00001. Otherwise, or when obj is not an AlignByBestfit, it returns -1; it never
        /// returns a positive value and ignores FeatureList. numberOfIterations is an int, so its
        /// tolerance test passes only on equal counts; for example, 100 and 101 differ by 1 and
        /// fail.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(obj is AlignByBestfit)
            {
                AlignByBestfit objAlignByBestfit = obj as AlignByBestfit;
                if (showIDs == objAlignByBestfit.ShowIDs && showDetails == objAlignByBestfit.ShowDetails && iterateAndRePierceCAD == objAlignByBestfit.IterateAndRePierceCAD
                    && Math.Abs(cadTolerance - objAlignByBestfit.CadTolerance) < 0.00001 && Math.Abs(numberOfIterations - objAlignByBestfit.NumberOfIterations) < 0.00001 && createWeights == objAlignByBestfit.CreateWeights 
                    && Math.Abs(deviationThreshold - objAlignByBestfit.DeviationThreshold) < 0.00001)
                    return 0;
                else
                    return -1;
            }
            return -1;
        }
    }

    /// <summary>
    /// Adds the 2D-only settings: one axis, a single angle offset, three linear offsets, scaling,
    /// math type and autofit constraint. The defaults are ZPLUS, LEAST_SQR, ROTANDTRANS, scaling
    /// off, and every number 0.
    /// </summary>
    public class AlignByBestfit2D : AlignByBestfit
    {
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

        public AlignByBestfit2D()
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
        /// The base copy constructor runs first for the shared settings. This constructor then
        /// copies the 2D fields and replaces FeatureList with a new list holding Clone() of each
        /// source feature, in source order, so the copy never shares the list object with the
        /// source.
        /// </summary>
        public AlignByBestfit2D(AlignByBestfit2D bestfitAlign2D) : base(bestfitAlign2D)
        {
            axis = bestfitAlign2D.Axis;
            bestFitMathType = bestfitAlign2D.BestFitMathType;
            autofitConstraint = bestfitAlign2D.AutofitConstraint;
            useScaling = bestfitAlign2D.UseScaling;
            scaling = bestfitAlign2D.Scaling;

            offset1 = bestfitAlign2D.Offset1;
            offset2 = bestfitAlign2D.Offset2;
            offset3 = bestfitAlign2D.Offset3;
            angleOffset = bestfitAlign2D.AngleOffset;
            angleOffset = bestfitAlign2D.AngleOffset;
            FeatureList = new List<BestfitAlignFeature>();
            for (int i = 0; i < bestfitAlign2D.FeatureList.Count; i++)
                FeatureList.Add((BestfitAlignFeature)bestfitAlign2D.FeatureList[i].Clone());
        }

        /// <summary>
        /// Rejects anything but BF2D_ALIGN before calling the base. As a result, the base's wider
        /// type check always passes here, and the shared fields are loaded before the 2D ones.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.BF2D_ALIGN)
                return false;
            if (base.fromPcdmisCommand(cmd))
            {
                // Enum fields are cast straight from the indexer's numeric value. A number outside
                // the enum gives an undefined enum value rather than an error, and toPcdmisCommand
                // writes the same numbers back.
                axis = (AxisType)cmd[ENUM_FIELD_TYPES.AXIS, 0];
                bestFitMathType = (AlignBesifitMathTypeEnum)cmd[ENUM_FIELD_TYPES.BF_MATH_TYPE, 0];
                useScaling = (int)cmd[ENUM_FIELD_TYPES.USE_SCALING, 0] == 2;
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCALING, 0), out scaling);
                autofitConstraint = (AutofitConstraintEnum)cmd[ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0];
                // The three linear offsets sit at field indices 1 to 3, while the single 2D angle
                // offset is read from index 0.
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 1), out offset1);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 2), out offset2);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 3), out offset3);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 0), out angleOffset);
                // Clearing first makes a second read replace the features from an earlier read
                // instead of appending to them.
                FeatureList.Clear();
                bool keepParsing = true;
                int i = 0;
                // Feature rows are read at indices 1, 2, 3 and so on, until the reference ID at
                // the next index is blank after trimming. For example, IDs at indices 1 and 2 and
                // blank text at index 3 yield two features.
                while (keepParsing)
                {
                    string featureID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, i + 1);
                    if(string.IsNullOrEmpty(featureID.Trim()))
                        keepParsing = false;
                    else
                    {
                        // Enum.Parse matches the feature-type text against the
                        // BestfitFeatureTypeEnum names and throws if none matches. That ends the
                        // read with the features parsed so far already added to FeatureList.
                        BestfitFeatureTypeEnum featType = (BestfitFeatureTypeEnum)Enum.Parse(typeof(BestfitFeatureTypeEnum), cmd.GetText(ENUM_FIELD_TYPES.FEAT_TYPE, i + 1));
                        double weight = 0;
                        // A weight that does not parse becomes 0, the same value it was
                        // initialised to.
                        double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.WEIGHT, i + 1), out weight);
                        bool itemUsed = (int)cmd[ENUM_FIELD_TYPES.ITEM_USED, i + 1] == 2;
                        bool mesArgsx = (int)cmd[ENUM_FIELD_TYPES.DEV_X, i + 1] == 2;
                        bool mesArgsy = (int)cmd[ENUM_FIELD_TYPES.DEV_Y, i + 1] == 2;
                        bool mesArgsz = (int)cmd[ENUM_FIELD_TYPES.DEV_Z, i + 1] == 2;

                        BestfitAlignFeature featureArg = new BestfitAlignFeature()
                        {
                            FeatureID = featureID,
                            Weight = weight,
                            ItemUsed = itemUsed,
                            UseX = mesArgsx,
                            UseY = mesArgsy,
                            UseZ = mesArgsz
                        };
                        FeatureList.Add(featureArg);
                        i++;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// After the base writes the shared settings, this method writes the 2D settings and then
        /// one row per feature at indices 1 to Count, in list order, so a later read returns the
        /// features in the same order.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.BF2D_ALIGN)
                return false;

            if (base.toPcdmisCommand(ref cmd))
            {
                // Enum settings are written as their underlying integers, matching the direct
                // casts used when reading.
                cmd.SetToggleString((int)bestFitMathType, ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                cmd.SetToggleString((int)axis, ENUM_FIELD_TYPES.AXIS, 0);
                cmd.SetToggleString(useScaling ? 2 : 1 , ENUM_FIELD_TYPES.USE_SCALING, 0);
                cmd.PutText(scaling.ToString(), ENUM_FIELD_TYPES.SCALING, 0);
                cmd.SetToggleString((int)autofitConstraint, ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0);
                cmd.PutText(offset1.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 1);
                cmd.PutText(offset2.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 2);
                cmd.PutText(offset3.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 3);
                cmd.PutText(angleOffset.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 0);
                for (int i = 0; i < FeatureList.Count; i++)
                {
                    BestfitAlignFeature feature = FeatureList[i];
                    cmd.PutText(feature.FeatureID, ENUM_FIELD_TYPES.REF_ID, i + 1);
                    cmd.PutText(feature.Weight.ToString(), ENUM_FIELD_TYPES.WEIGHT, i + 1);
                    cmd.SetToggleString(feature.ItemUsed ? 2 : 1, ENUM_FIELD_TYPES.ITEM_USED, i + 1);
                    cmd.SetToggleString(feature.UseX ? 2 : 1, ENUM_FIELD_TYPES.DEV_X, i + 1);
                    cmd.SetToggleString(feature.UseY ? 2 : 1, ENUM_FIELD_TYPES.DEV_Y, i + 1);
                    cmd.SetToggleString(feature.UseZ ? 2 : 1, ENUM_FIELD_TYPES.DEV_Z, i + 1);
                }
            }
            return true;
        }

        /// <summary>
        /// Adds a new BF2D_ALIGN command to the part program, then fills it from this object. The
        /// type matches, so toPcdmisCommand's guard always passes.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.BF2D_ALIGN, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new AlignByBestfit2D(this);
        }

        /// <summary>
        /// Returns 0 only when the base settings, every 2D field and both feature lists all match.
        /// Scaling is compared with exact ==, while the offsets allow a difference of 0.00001.
        /// Features are compared pairwise by position, so the same features in a different order
        /// count as different.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByBestfit2D)
            {
                if (base.CompareTo(obj) == 0)
                {
                    AlignByBestfit2D objAlignByBestfit2D = obj as AlignByBestfit2D;
                    if (axis == objAlignByBestfit2D.Axis && autofitConstraint == objAlignByBestfit2D.AutofitConstraint && bestFitMathType == objAlignByBestfit2D.BestFitMathType
                        && useScaling == objAlignByBestfit2D.UseScaling && scaling == objAlignByBestfit2D.Scaling &&
                        Math.Abs(offset1 - objAlignByBestfit2D.Offset1) < 0.00001 && Math.Abs(offset2 - objAlignByBestfit2D.Offset2) < 0.00001 &&
                        Math.Abs(offset3 - objAlignByBestfit2D.Offset3) < 0.00001 && Math.Abs(angleOffset - objAlignByBestfit2D.AngleOffset) < 0.00001)
                    {
                        // Checking the counts before the pairwise loop keeps index i inside the
                        // other list. An empty pair of lists skips the loop and compares equal.
                        if (FeatureList.Count != objAlignByBestfit2D.FeatureList.Count)
                            return -1;
                        for(int i = 0; i < FeatureList.Count; i++)
                        {
                            if (FeatureList[i].CompareTo(objAlignByBestfit2D.FeatureList[i]) != 0)
                                return -1;
                        }
                        return 0;
                    }
                    else
                        return -1;
                }
                else
                    return -1;

                
            }
            return -1;
        }
    }

    /// <summary>
    /// Follows the 2D class for defaults, reading, writing, copying and comparison. The differences
    /// are that it has no axis field and keeps three angle offsets instead of one.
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
        private double angleOffset1 = 0;
        private double angleOffset2 = 0;
        private double angleOffset3 = 0;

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

        public AlignByBestfit3D()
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
        /// Copies the shared settings through the base constructor, then the 3D fields. It then
        /// gives FeatureList a new list of per-feature clones, so the copy does not share the list
        /// object with the source.
        /// </summary>
        public AlignByBestfit3D(AlignByBestfit3D bestfitAlign3D) : base(bestfitAlign3D)
        {
            bestFitMathType = bestfitAlign3D.BestFitMathType;
            autofitConstraint = bestfitAlign3D.AutofitConstraint;
            useScaling = bestfitAlign3D.UseScaling;
            scaling = bestfitAlign3D.Scaling;

            offset1 = bestfitAlign3D.Offset1;
            offset2 = bestfitAlign3D.Offset2;
            offset3 = bestfitAlign3D.Offset3;
            angleOffset1 = bestfitAlign3D.AngleOffset1;
            angleOffset2 = bestfitAlign3D.AngleOffset2;
            angleOffset3 = bestfitAlign3D.AngleOffset3;
            FeatureList = new List<BestfitAlignFeature>();
            for (int i = 0; i < bestfitAlign3D.FeatureList.Count; i++)
                FeatureList.Add((BestfitAlignFeature)bestfitAlign3D.FeatureList[i].Clone());
        }

        /// <summary>
        /// Accepts only BF3D_ALIGN. The three angle offsets are read from indices 1 to 3, whereas
        /// the 2D class reads its single angle offset from index 0.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.BF3D_ALIGN)
                return false;
            if (base.fromPcdmisCommand(cmd))
            {
                useScaling = (int)cmd[ENUM_FIELD_TYPES.USE_SCALING, 0] == 2;
                bestFitMathType = (AlignBesifitMathTypeEnum)cmd[ENUM_FIELD_TYPES.BF_MATH_TYPE, 0];
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SCALING, 0), out scaling);
                autofitConstraint = (AutofitConstraintEnum)cmd[ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0];
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 1), out offset1);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 2), out offset2);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 3), out offset3);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 1), out angleOffset1);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 2), out angleOffset2);
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ANGLE_OFFSET, 3), out angleOffset3);
                
                // As in the 2D reader, the list is cleared first, and rows are read from index 1
                // upward until a blank reference ID.
                FeatureList.Clear();
                bool keepParsing = true;
                int i = 0;
                while (keepParsing)
                {
                    string featureID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, i + 1);
                    if (string.IsNullOrEmpty(featureID.Trim()))
                        keepParsing = false;
                    else
                    {
                        // Enum.Parse throws on feature-type text that names no
                        // BestfitFeatureTypeEnum member, leaving the features read so far in
                        // FeatureList.
                        BestfitFeatureTypeEnum featType = (BestfitFeatureTypeEnum)Enum.Parse(typeof(BestfitFeatureTypeEnum), cmd.GetText(ENUM_FIELD_TYPES.FEAT_TYPE, i + 1));
                        double weight = 0;
                        double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.WEIGHT, i + 1), out weight);
                        bool itemUsed = (int)cmd[ENUM_FIELD_TYPES.ITEM_USED, i + 1] == 2;
                        bool mesArgsx = (int)cmd[ENUM_FIELD_TYPES.DEV_X, i + 1] == 2;
                        bool mesArgsy = (int)cmd[ENUM_FIELD_TYPES.DEV_Y, i + 1] == 2;
                        bool mesArgsz = (int)cmd[ENUM_FIELD_TYPES.DEV_Z, i + 1] == 2;

                        BestfitAlignFeature featureArg = new BestfitAlignFeature()
                        {
                            FeatureID = featureID,
                            Weight = weight,
                            ItemUsed = itemUsed,
                            UseX = mesArgsx,
                            UseY = mesArgsy,
                            UseZ = mesArgsz
                        };
                        FeatureList.Add(featureArg);
                        i++;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Writes the shared settings through the base, then the 3D settings, including the angle
        /// offsets at indices 1 to 3. It then writes one feature row per list entry at indices 1 to
        /// Count.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.BF3D_ALIGN)
                return false;

            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.SetToggleString((int)bestFitMathType, ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                cmd.SetToggleString(useScaling ? 2 : 1, ENUM_FIELD_TYPES.USE_SCALING, 0);
                cmd.PutText(scaling.ToString(), ENUM_FIELD_TYPES.SCALING, 0);
                cmd.SetToggleString((int)autofitConstraint, ENUM_FIELD_TYPES.AUTOFIT_CONSTRAINT, 0);
                cmd.PutText(offset1.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 1);
                cmd.PutText(offset2.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 2);
                cmd.PutText(offset3.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 3);
                cmd.PutText(angleOffset1.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 1);
                cmd.PutText(angleOffset2.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 2);
                cmd.PutText(angleOffset3.ToString(), ENUM_FIELD_TYPES.ANGLE_OFFSET, 3);
                for (int i = 0; i < FeatureList.Count; i++)
                {
                    BestfitAlignFeature feature = FeatureList[i];
                    cmd.PutText(feature.FeatureID, ENUM_FIELD_TYPES.REF_ID, i + 1);
                    cmd.PutText(feature.Weight.ToString(), ENUM_FIELD_TYPES.WEIGHT, i + 1);
                    cmd.SetToggleString(feature.ItemUsed ? 2 : 1, ENUM_FIELD_TYPES.ITEM_USED, i + 1);
                    cmd.SetToggleString(feature.UseX ? 2 : 1, ENUM_FIELD_TYPES.DEV_X, i + 1);
                    cmd.SetToggleString(feature.UseY ? 2 : 1, ENUM_FIELD_TYPES.DEV_Y, i + 1);
                    cmd.SetToggleString(feature.UseZ ? 2 : 1, ENUM_FIELD_TYPES.DEV_Z, i + 1);
                }
            }
            return true;
        }

        /// <summary>
        /// Adds a BF3D_ALIGN command and fills it; the matching type lets toPcdmisCommand pass its
        /// guard.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.BF3D_ALIGN, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new AlignByBestfit3D(this);
        }

        /// <summary>
        /// Uses the same rule as the 2D comparison minus the axis: scaling exact, offsets and angle
        /// offsets within 0.00001, and features compared pairwise by position.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByBestfit3D)
            {
                if (base.CompareTo(obj) == 0)
                {
                    AlignByBestfit3D objAlignByBestfit2D = obj as AlignByBestfit3D;
                    if (autofitConstraint == objAlignByBestfit2D.AutofitConstraint && bestFitMathType == objAlignByBestfit2D.BestFitMathType
                        && useScaling == objAlignByBestfit2D.UseScaling && scaling == objAlignByBestfit2D.Scaling &&
                        Math.Abs(offset1 - objAlignByBestfit2D.Offset1) < 0.00001 && Math.Abs(offset2 - objAlignByBestfit2D.Offset2) < 0.00001 &&
                        Math.Abs(offset3 - objAlignByBestfit2D.Offset3) < 0.00001 && Math.Abs(angleOffset1 - objAlignByBestfit2D.AngleOffset1) < 0.00001 &&
                        Math.Abs(angleOffset2 - objAlignByBestfit2D.AngleOffset2) < 0.00001 && Math.Abs(angleOffset3 - objAlignByBestfit2D.AngleOffset3) < 0.00001)
                    {
                        // The count check comes first, so the pairwise loop never indexes past the
                        // end of the other list.
                        if (FeatureList.Count != objAlignByBestfit2D.FeatureList.Count)
                            return -1;
                        for (int i = 0; i < FeatureList.Count; i++)
                        {
                            if (FeatureList[i].CompareTo(objAlignByBestfit2D.FeatureList[i]) != 0)
                                return -1;
                        }
                        return 0;
                    }
                    else
                        return -1;
                }
                else
                    return -1;


            }
            return -1;
        }
    }
}
