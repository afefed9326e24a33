/*
 * Holds the settings of an iterative alignment command of type ITER_ALIGN and moves them to and
 * from a PCDLRN Command. fromPcdmisCommand reads single-valued fields at position 0, the three
 * axis toggles at AXIS positions 1 to 3, and up to three feature IDs for each of the level, rotate
 * and origin lists, skipping blank ones. toPcdmisCommand writes the same positions, turning an
 * empty label into NONE and blanking unused ID slots. CreateCommand adds a new active ITER_ALIGN
 * command and fills it, Clone uses the copy constructor, and CompareTo is an equality test that
 * returns only 0 or -1.
 */
using System;
using System.Collections.Generic;

using PCDLRN;



namespace   RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    
    /// <summary>
    /// An iterative alignment command, <c>ITER_ALIGN</c>.
    /// </summary>
    public class AlignByIterate : AlignAction
    {
        /// <summary>
        /// Exchanged as text with NUM_ITERATIONS at position 0. On reading, text that
        /// Int32.TryParse cannot parse sets it to 0.
        /// </summary>
        private int numIteration;

        /// <summary>
        /// The number of iterations.
        /// <para>Values range between 1-99.</para>
        /// </summary>
        public int NumIteration 
        {
            get { return numIteration; }
            set { numIteration = value; }
        }


        /// <summary>
        /// Stored in the command's F_TOLERANCE field at position 0. Like fixtureTolerance, it is
        /// written with ToString and read with Double.TryParse, so text that does not parse reads
        /// as 0.
        /// </summary>
        private double pointTargetRadius;

        /// <summary>
        /// The radial tolerance for all the reference points 
        /// at the end of the alignment leveling, rotation, and origin operation.
        /// </summary>
        public double PointTargetRadius
        {
            get { return pointTargetRadius; }
            set { pointTargetRadius = value; }
        }


        private double fixtureTolerance;

        /// <summary>
        /// The fixture tolerance.
        /// </summary>
        public double FixtureTolerance
        {
            get { return fixtureTolerance; }
            set { fixtureTolerance = value; }
        }


        /// <summary>
        /// An empty string stands for the command's NONE. fromPcdmisCommand turns NONE in any
        /// letter case into an empty string, and toPcdmisCommand writes NONE for a null or empty
        /// label. startLabel below follows the same rule.
        /// </summary>
        private string errorLabel = string.Empty;

        /// <summary>
        /// The error label. It can be <c>NONE</c>.
        /// </summary>
        public string ErrorLabel
        {
            get { return errorLabel; }
            set { errorLabel = value; }
        }


        private string startLabel = string.Empty;

        /// <summary>
        /// The start <c>GOTO</c> command.
        /// </summary>
        public string StartLabel
        {
            get { return startLabel; }
            set { startLabel = value; }
        }


        /// <summary>
        /// Read from and written to the MEASURE_ALL_FEATURES toggle at position 0.
        /// </summary>
        private bool measureAllFeatures;

        /// <summary>
        /// Flag indicating if all features within the specified level, rotate, and origin lists
        /// should be measured or just 1 at a time.
        /// </summary>
        public bool MeasureAllFeatures
        {
            get { return measureAllFeatures; }
            set { measureAllFeatures = value; }
        }


        /// <summary>
        /// The three axes are written as integer toggles at AXIS positions 1 (level), 2 (rotate)
        /// and 3 (origin) and cast back on reading, so the enum's numbers must match the command's
        /// toggle values.
        /// </summary>
        private IterateAlignAxisTypeEnum levelAxis = IterateAlignAxisTypeEnum.ZAxis;

        /// <summary>
        /// The axis to level the part to the optical table.
        /// </summary>
        public IterateAlignAxisTypeEnum LevelAxis
        {
            get { return levelAxis; }
            set { levelAxis = value; }
        }


        private IterateAlignAxisTypeEnum rotateAxis = IterateAlignAxisTypeEnum.YAxis;

        /// <summary>
        /// The axis to rotate about a previously selected Origin axis.
        /// </summary>
        public IterateAlignAxisTypeEnum RotateAxis
        {
            get { return rotateAxis; }
            set { rotateAxis = value; }
        }


        private IterateAlignAxisTypeEnum originAxis = IterateAlignAxisTypeEnum.XAxis;

        /// <summary>
        /// Specifies the axis to put the construction origin on a feature or in a direction.
        /// </summary>
        public IterateAlignAxisTypeEnum OriginAxis
        {
            get { return originAxis; }
            set { originAxis = value; }
        }


        /// <summary>
        /// Each of the three feature lists maps to its own ID field (LEVEL_REF_ID, ROTATE_REF_ID,
        /// ORIGIN_REF_ID) at positions 1 to 3, and only those three positions are read back. The
        /// setters store the given list object itself.
        /// </summary>
        private List<string> levelFeatures;

        /// <summary>
        /// A list of the level features.
        /// </summary>
        public List<string> LevelFeatures
        {
            get { return levelFeatures; }
            set { levelFeatures = value; }
        }


        private List<string> rotateFeatures;

        /// <summary>
        /// A list of the rotate features.
        /// </summary>
        public List<string> RotateFeatures
        {
            get { return rotateFeatures; }
            set { rotateFeatures = value; }
        }


        private List<string> originFeatures;

        /// <summary>
        /// A list of the origin features.
        /// </summary>
        public List<string> OriginFeatures
        {
            get { return originFeatures; }
            set { originFeatures = value; }
        }



        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByIterate"/> class.
        /// </summary>
        public AlignByIterate()
        {
            // The field declarations leave the three lists null, so the constructors create the
            // empty lists that the read, write and compare methods rely on.
            numIteration = 0;
            pointTargetRadius = 0.0;
            fixtureTolerance = 0.0;
            errorLabel = string.Empty;
            startLabel = string.Empty;

            measureAllFeatures = false;

            levelAxis = IterateAlignAxisTypeEnum.ZAxis;
            rotateAxis = IterateAlignAxisTypeEnum.YAxis;
            originAxis = IterateAlignAxisTypeEnum.XAxis;

            levelFeatures = new List<string>();
            rotateFeatures = new List<string>();
            originFeatures = new List<string>();
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByIterate"/> class.
        /// </summary>
        /// <param name="iterateAlign">An instance of <see cref="AlignByIterate"/>.</param>
        public AlignByIterate(AlignByIterate iterateAlign)
        {
            // Copies the fields declared in this class; the lists are rebuilt below.
            numIteration = iterateAlign.numIteration;
            pointTargetRadius = iterateAlign.PointTargetRadius;
            fixtureTolerance = iterateAlign.FixtureTolerance;
            errorLabel = iterateAlign.ErrorLabel;
            startLabel = iterateAlign.StartLabel;

            measureAllFeatures = iterateAlign.MeasureAllFeatures;

            levelAxis = iterateAlign.LevelAxis;
            rotateAxis = iterateAlign.RotateAxis;
            originAxis = iterateAlign.OriginAxis;

            // New lists keep the copy from sharing list objects with the source. Because strings
            // are immutable, adding the same string references is enough for an independent copy.
            levelFeatures = new List<string>();
            rotateFeatures = new List<string>();
            originFeatures = new List<string>();

            for (int i = 0; i < iterateAlign.LevelFeatures.Count; i++)
                levelFeatures.Add(iterateAlign.LevelFeatures[i]);

            for (int i = 0; i < iterateAlign.RotateFeatures.Count; i++)
                rotateFeatures.Add(iterateAlign.RotateFeatures[i]);

            for (int i = 0; i < iterateAlign.OriginFeatures.Count; i++)
                originFeatures.Add(iterateAlign.OriginFeatures[i]);
        }


        /// <inheritdoc/>
        public override bool fromPcdmisCommand(Command cmd)
        {
            // A command of another type is rejected before any field changes.
            if (cmd.Type != OBTYPE.ITER_ALIGN)
                return false;
            
            // Single-valued fields use position 0, and text that does not parse sets the number to
            // 0.
            Int32.TryParse(cmd.GetText(ENUM_FIELD_TYPES.NUM_ITERATIONS, 0), out numIteration);
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_TOLERANCE, 0), out pointTargetRadius);
            
            startLabel = cmd.GetText(ENUM_FIELD_TYPES.START_LABEL, 0);
            // A label of NONE, compared without regard to case, becomes an empty string, so none
            // and NONE both read as empty.
            if (String.Compare(startLabel, "NONE", true) == 0)
                startLabel = String.Empty;
            
            Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FIXTURE_TOL, 0), out fixtureTolerance);
            
            errorLabel = cmd.GetText(ENUM_FIELD_TYPES.ERROR_LABEL, 0);
            if (String.Compare(errorLabel, "NONE", true) == 0)
                errorLabel = String.Empty;
            
            // Axis toggles are cast straight to the enum, so a value that matches no named member
            // is kept as that number.
            levelAxis = (IterateAlignAxisTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 1);
            rotateAxis = (IterateAlignAxisTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 2);
            originAxis = (IterateAlignAxisTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 3);
            // A toggle value of 3 is read as true, matching toPcdmisCommand, which writes 3 for true
            // and 2 for false.
            measureAllFeatures = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MEASURE_ALL_FEATURES, 0) == 3 ? true : false;
            
            // Each list is cleared and refilled from positions 1 to 3. A blank ID is skipped
            // rather than treated as the end, so IDs A, blank, B read as the list A, B, and
            // writing that list back puts B at position 2.
            levelFeatures.Clear();
            for (int i = 0; i < 3; i++)
            {
                string featureID = cmd.GetText(ENUM_FIELD_TYPES.LEVEL_REF_ID, i + 1);

                if (string.IsNullOrEmpty(featureID.Trim()) == true)
                    continue;

                levelFeatures.Add(featureID);
            }
            
            rotateFeatures.Clear();
            for (int i = 0; i < 3; i++)
            {
                string featureID = cmd.GetText(ENUM_FIELD_TYPES.ROTATE_REF_ID, i + 1);

                if (string.IsNullOrEmpty(featureID.Trim()) == true)
                    continue;

                rotateFeatures.Add(featureID);
            }

            originFeatures.Clear();
            for (int i = 0; i < 3; i++)
            {
                string featureID = cmd.GetText(ENUM_FIELD_TYPES.ORIGIN_REF_ID, i + 1);

                if (string.IsNullOrEmpty(featureID.Trim()) == true)
                    continue;

                originFeatures.Add(featureID);
            }

            return true;
        }


        /// <inheritdoc/>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.ITER_ALIGN)
                return false;

            // Numbers are written with ToString in the current culture, which the TryParse calls
            // in fromPcdmisCommand also use.
            cmd.PutText(numIteration.ToString(), ENUM_FIELD_TYPES.NUM_ITERATIONS, 0);
            cmd.PutText(pointTargetRadius.ToString(), ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            
            // A null or empty label is written as NONE, the value that fromPcdmisCommand turns
            // back into an empty string.
            if (string.IsNullOrEmpty(startLabel) == true)
                cmd.PutText("NONE", ENUM_FIELD_TYPES.START_LABEL, 0);
            else
                cmd.PutText(startLabel, ENUM_FIELD_TYPES.START_LABEL, 0);
            
            cmd.PutText(fixtureTolerance.ToString(), ENUM_FIELD_TYPES.FIXTURE_TOL, 0);
            
            if (string.IsNullOrEmpty(errorLabel) == true)
                cmd.PutText("NONE", ENUM_FIELD_TYPES.ERROR_LABEL, 0);
            else
                cmd.PutText(errorLabel, ENUM_FIELD_TYPES.ERROR_LABEL, 0);
            
            // Axis enums are written as their integer values at the same AXIS positions that
            // fromPcdmisCommand reads.
            cmd.SetToggleString((int)levelAxis, ENUM_FIELD_TYPES.AXIS, 1);
            cmd.SetToggleString((int)rotateAxis, ENUM_FIELD_TYPES.AXIS, 2);
            cmd.SetToggleString((int)originAxis, ENUM_FIELD_TYPES.AXIS, 3);
            cmd.SetToggleString((measureAllFeatures == true) ? 3 : 2, ENUM_FIELD_TYPES.MEASURE_ALL_FEATURES, 0);
            
            // Entries are written from position 1 in list order. Positions past the count up to 3
            // are cleared, and a list longer than 3 writes positions that fromPcdmisCommand
            // never reads.
            for (int i = 0; i < levelFeatures.Count; i++)
                cmd.PutText(levelFeatures[i], ENUM_FIELD_TYPES.LEVEL_REF_ID, i + 1);
            for (int i = levelFeatures.Count; i < 3; i++)
                cmd.PutText(String.Empty, ENUM_FIELD_TYPES.LEVEL_REF_ID, i + 1);
            
            for (int i = 0; i < rotateFeatures.Count; i++)
                cmd.PutText(rotateFeatures[i], ENUM_FIELD_TYPES.ROTATE_REF_ID, i + 1);
            for (int i = rotateFeatures.Count; i < 3; i++)
                cmd.PutText(String.Empty, ENUM_FIELD_TYPES.ROTATE_REF_ID, i + 1);
            
            for (int i = 0; i < originFeatures.Count; i++)
                cmd.PutText(originFeatures[i], ENUM_FIELD_TYPES.ORIGIN_REF_ID, i + 1);
            for (int i = originFeatures.Count; i < 3; i++)
                cmd.PutText(String.Empty, ENUM_FIELD_TYPES.ORIGIN_REF_ID, i + 1);

            return true;
        }


        /// <inheritdoc/>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // Created active and as ITER_ALIGN, so the type check in toPcdmisCommand passes; its
            // result is not used.
            Command cmdIterativeAlign = partProgram.Commands.Add(OBTYPE.ITER_ALIGN, isActive: true);
            toPcdmisCommand(ref cmdIterativeAlign);

            return cmdIterativeAlign;
        }


        /// <inheritdoc/>
        public override object Clone()
        {
            return new AlignByIterate(this);
        }


        /// <inheritdoc/>
        public override int CompareTo(object obj)
        {
            // Returns only 0 or -1 and gives no order between unequal instances, so it serves as
            // an equality test. A different type or any field difference gives -1.
            if (obj is AlignByIterate == true)
            {
                AlignByIterate alignIterate = (AlignByIterate)obj;

                // Tolerances match when their absolute difference is below 0.00001, and labels
                // match ignoring case. Axes, the measure-all flag and the iteration count must be
                // equal.
                if (Math.Abs(pointTargetRadius - alignIterate.PointTargetRadius) < 0.00001 && 
                    Math.Abs(fixtureTolerance - alignIterate.FixtureTolerance) < 0.00001 && 
                    String.Compare(startLabel, alignIterate.StartLabel, true) == 0 && 
                    String.Compare(errorLabel, alignIterate.ErrorLabel, true) == 0 && 
                    levelAxis == alignIterate.LevelAxis  && 
                    rotateAxis == alignIterate.RotateAxis && 
                    originAxis == alignIterate.OriginAxis && 
                    measureAllFeatures == alignIterate.MeasureAllFeatures && 
                    numIteration == alignIterate.NumIteration)
                {
                    // Counts are checked first so the element loops below never index past the end
                    // of the other instance's lists.
                    if (levelFeatures.Count != alignIterate.LevelFeatures.Count || 
                        rotateFeatures.Count != alignIterate.RotateFeatures.Count || 
                        originFeatures.Count != alignIterate.OriginFeatures.Count)
                    {
                        return -1;
                    }

                    // Elements are compared in order and without regard to case, so the level
                    // lists A, B and a, b match, while B, A does not.
                    for (int i = 0; i < levelFeatures.Count; i++)
                    {
                        if (String.Compare(levelFeatures[i], alignIterate.LevelFeatures[i], true) != 0)
                            return -1;
                    }
                    
                    for (int i = 0; i < rotateFeatures.Count; i++)
                    {
                        if (String.Compare(rotateFeatures[i], alignIterate.rotateFeatures[i], true) != 0)
                            return -1;
                    }
                    
                    for (int i = 0; i < originFeatures.Count; i++)
                    {
                        if (String.Compare(originFeatures[i], alignIterate.originFeatures[i], true) != 0)
                            return -1;
                    }

                    return 0;
                }

                return -1;
            }

            return -1;
        }
    }
}
