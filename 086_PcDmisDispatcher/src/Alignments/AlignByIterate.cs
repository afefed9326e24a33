/*
 * Maps an iterative alignment between this object and a PC-DMIS kAlign command. The mapped values
 * are a point target radius, a fixture tolerance, start and error labels, a measure-all flag, the
 * level, rotate and origin axes, and up to three feature IDs per axis when read. FromPcdmisCommand
 * and ToPcdmisCommand mirror each other: empty labels travel as "NONE", booleans as toggle 2 or 1,
 * and numbers as invariant-culture text. CreateCommand appends a new kAlign command to the part
 * program and fills it. Clone gives a copy with its own lists, and CompareTo is an equality test
 * returning 0 or -1.
 */
using PCDLRN;

using System;
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher.Alignments
{
    public class AlignByIterate : AlignAction
    {
        private double pointTargetRadius = 0.0;
        /// <summary>
        /// Stored in the kPointTargetTolerance field, slot 0, as invariant-culture text.
        /// </summary>
        public double PointTargetRadius
        {
            get { return pointTargetRadius; }
            set { pointTargetRadius = value; }
        }

        private double fixtureTolerance = 0.0;
        /// <summary>
        /// Stored in kFixtureToleranceTextfield, slot 0, using the invariant culture on both read
        /// and write.
        /// </summary>
        public double FixtureTolerance
        {
            get { return fixtureTolerance; }
            set { fixtureTolerance = value; }
        }

        private string errorLabel = string.Empty;
        /// <summary>
        /// An empty label stands for "NONE" in the command: ToPcdmisCommand writes "NONE" for an
        /// empty label, and FromPcdmisCommand turns "NONE" in any letter case back into an empty
        /// string.
        /// </summary>
        public string ErrorLabel
        {
            get { return errorLabel; }
            set { errorLabel = value; }
        }

        private string startLabel = string.Empty;
        /// <summary>
        /// Follows the same "NONE" rule as ErrorLabel, using kInitialAlignTextfield.
        /// </summary>
        public string StartLabel
        {
            get { return startLabel; }
            set { startLabel = value; }
        }

        private bool measureAllFeatures = false;
        /// <summary>
        /// Written to kAllFeaturesToggle as 2 when true and 1 when false; read as true only when
        /// the toggle holds 2.
        /// </summary>
        public bool MeasureAllFeatures
        {
            get { return measureAllFeatures; }
            set { measureAllFeatures = value; }
        }

        /// <summary>
        /// The alignment axes
        /// </summary>
        private IterateAlignAxisTypeEnum levelAxis = IterateAlignAxisTypeEnum.ZAxis;
        /// <summary>
        /// LevelAxis, RotateAxis and OriginAxis go to kToggle slots 1, 2 and 3 as the enum's
        /// integer value.
        /// </summary>
        public IterateAlignAxisTypeEnum LevelAxis
        {
            get { return levelAxis; }
            set { levelAxis = value; }
        }
        private IterateAlignAxisTypeEnum rotateAxis = IterateAlignAxisTypeEnum.YAxis;
        public IterateAlignAxisTypeEnum RotateAxis
        {
            get { return rotateAxis; }
            set { rotateAxis = value; }
        }
        private IterateAlignAxisTypeEnum originAxis = IterateAlignAxisTypeEnum.XAxis;
        public IterateAlignAxisTypeEnum OriginAxis
        {
            get { return originAxis; }
            set { originAxis = value; }
        }

        /// <summary>
        /// Features used to level, rotate and set the origin of the alignment.
        /// </summary>
        private List<string> levelFeatures = new List<string>();
        /// <summary>
        /// The feature lists hold IDs, which ToPcdmisCommand turns into command names; when read
        /// from a command, each list gets at most three entries.
        /// </summary>
        public List<string> LevelFeatures
        {
            get { return levelFeatures; }
            set { levelFeatures = value; }
        }
        private List<string> rotateFeatures = new List<string>();
        public List<string> RotateFeatures
        {
            get { return rotateFeatures; }
            set { rotateFeatures = value; }
        }
        private List<string> originFeatures = new List<string>();
        public List<string> OriginFeatures
        {
            get { return originFeatures; }
            set { originFeatures = value; }
        }

        /// <summary>
        /// Resets every field to the same defaults as the field initializers, after the base
        /// constructor has run.
        /// </summary>
        public AlignByIterate()
            : base()
        {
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
        /// Builds new lists and copies the IDs into them, so adding to or removing from the copy's
        /// lists leaves the source unchanged; strings cannot change, so the entries themselves can
        /// be shared.
        /// </summary>
        public AlignByIterate(AlignByIterate iterateAlign)
        {
            pointTargetRadius = iterateAlign.PointTargetRadius;
            fixtureTolerance = iterateAlign.FixtureTolerance;
            errorLabel = iterateAlign.ErrorLabel;
            startLabel = iterateAlign.StartLabel;
            measureAllFeatures = iterateAlign.MeasureAllFeatures;
            levelAxis = iterateAlign.LevelAxis;
            rotateAxis = iterateAlign.RotateAxis;
            originAxis = iterateAlign.OriginAxis;
            levelFeatures = new List<string>();
            rotateFeatures = new List<string>();
            originFeatures = new List<string>();
            for (int i = 0; i < iterateAlign.LevelFeatures.Count; i++ )
            {
                levelFeatures.Add(iterateAlign.LevelFeatures[i]);
            }
            for (int i = 0; i < iterateAlign.RotateFeatures.Count; i++ )
            {
                rotateFeatures.Add(iterateAlign.RotateFeatures[i]);
            }
            for (int i = 0; i < iterateAlign.OriginFeatures.Count; i++ )
            {
                originFeatures.Add(iterateAlign.OriginFeatures[i]);
            }
        }

        /// <summary>
        /// Accepts only a kAlign command; for any other type it returns false and leaves this
        /// object unchanged.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.kAlign)
                return false;

            // Unparsable text leaves the radius at 0, because double.TryParse sets its output to 0
            // on failure.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.kPointTargetTolerance, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out pointTargetRadius);

            startLabel = cmd.GetText(ENUM_FIELD_TYPES.kInitialAlignTextfield, 0);
            // The comparison ignores case, so "none" and "None" also become empty.
            if (string.Compare(startLabel, "NONE", true) == 0)
            {
                startLabel = string.Empty;
            }
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.kFixtureToleranceTextfield, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out fixtureTolerance);
            errorLabel = cmd.GetText(ENUM_FIELD_TYPES.kErrorLabelTextfield, 0);
            if (string.Compare(errorLabel, "NONE", true) == 0)
            {
                errorLabel = string.Empty;
            }
            // Each axis toggle is cast straight to IterateAlignAxisTypeEnum and matches the
            // integer that ToPcdmisCommand writes with an (int) cast.
            levelAxis = (IterateAlignAxisTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggle, 1);
            rotateAxis = (IterateAlignAxisTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggle, 2);
            originAxis = (IterateAlignAxisTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.kToggle, 3);
            measureAllFeatures = cmd.GetToggleValue(ENUM_FIELD_TYPES.kAllFeaturesToggle, 0) == 2;

            levelFeatures.Clear();
            // Reads slots 1 to 3 and skips blank ones instead of stopping, so the list is packed.
            // For example, IDs "A", "", "C" give the two-item list ["A", "C"], which
            // ToPcdmisCommand then writes back to slots 1 and 2.
            for (int i = 0; i < 3; i++)
            {
                string featureID = cmd.GetText(ENUM_FIELD_TYPES.kLevelDatumTextfield, i+1);
                if (!string.IsNullOrEmpty(featureID.Trim()))
                {
                    levelFeatures.Add(featureID);
                }
            }

            rotateFeatures.Clear();
            for (int i = 0; i < 3; i++)
            {
                // Rotate features come from DrawingViewLineDesc_Pos1 slots, and the origin
                // features below come from DrawingViewMacro_Pos1 slots; ToPcdmisCommand uses the
                // same field types, so reading and writing line up.
                string featureID = cmd.GetText(ENUM_FIELD_TYPES.DrawingViewLineDesc_Pos1, i + 1);
                if (!string.IsNullOrEmpty(featureID.Trim()))
                {
                    rotateFeatures.Add(featureID);
                }
            }

            originFeatures.Clear();
            for (int i = 0; i < 3; i++)
            {
                string featureID = cmd.GetText(ENUM_FIELD_TYPES.DrawingViewMacro_Pos1, i + 1);
                if (!string.IsNullOrEmpty(featureID.Trim()))
                {
                    originFeatures.Add(featureID);
                }
            }

            return true;
        }

        /// <summary>
        /// Writes only to a kAlign command, field by field in the same order that FromPcdmisCommand
        /// reads them.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.kAlign)
                return false;

            cmd.PutText(pointTargetRadius.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.kPointTargetTolerance, 0);
            // An empty label is written as "NONE", which FromPcdmisCommand maps back to an empty
            // string.
            if (string.IsNullOrEmpty(startLabel))
            {
                cmd.PutText("NONE", ENUM_FIELD_TYPES.kInitialAlignTextfield, 0);
            }
            else
            {
                cmd.PutText(startLabel, ENUM_FIELD_TYPES.kInitialAlignTextfield, 0);
            }
            cmd.PutText(fixtureTolerance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.kFixtureToleranceTextfield, 0);
            if (string.IsNullOrEmpty(errorLabel))
            {
                cmd.PutText("NONE", ENUM_FIELD_TYPES.kErrorLabelTextfield, 0);
            }
            else
            {
                cmd.PutText(errorLabel, ENUM_FIELD_TYPES.kErrorLabelTextfield, 0);
            }

            cmd.SetToggleString((int)levelAxis, ENUM_FIELD_TYPES.kToggle, 1);
            cmd.SetToggleString((int)rotateAxis, ENUM_FIELD_TYPES.kToggle, 2);
            cmd.SetToggleString((int)originAxis, ENUM_FIELD_TYPES.kToggle, 3);
            cmd.SetToggleString(measureAllFeatures ? 2 : 1, ENUM_FIELD_TYPES.kAllFeaturesToggle, 0);
            // List entry i goes to slot i + 1, with the ID replaced by the name returned from
            // GetCommandNameByCommandId; this lookup is why CreateCommand stores PartProgram
            // before calling this method.
            for (int i = 0; i < levelFeatures.Count; i++)
            {
                string commandName = GetCommandNameByCommandId(levelFeatures[i]);
                cmd.PutText(commandName, ENUM_FIELD_TYPES.kLevelDatumTextfield, i + 1);
            }
            for (int i = 0; i < rotateFeatures.Count; i++)
            {
                string commandName = GetCommandNameByCommandId(rotateFeatures[i]);
                cmd.PutText(commandName, ENUM_FIELD_TYPES.DrawingViewLineDesc_Pos1, i + 1);
            }
            for (int i = 0; i < originFeatures.Count; i++)
            {
                string commandName = GetCommandNameByCommandId(originFeatures[i]);
                cmd.PutText(commandName, ENUM_FIELD_TYPES.DrawingViewMacro_Pos1, i + 1);
            }

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Store the reference to the part program so we can look up commands to build reference lists, if needed.
            PartProgram = partProgram;

            Commands pcDmisCommands = partProgram.Commands as Commands;
            // Appends a new kAlign command through Add, passing true as the second argument, and
            // fills it from this object's fields.
            Command cmd = pcDmisCommands.Add(OBTYPE.kAlign, true) as Command;
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override Command CreateCommand(PartProgram partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            // Stores the map before delegating, so it is already set when the one-argument
            // overload calls ToPcdmisCommand.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(partProgram);
        }
        
        /// <summary>
        /// Copies through the copy constructor, which gives the copy its own feature lists.
        /// </summary>
        public override object Clone()
        {
            return new AlignByIterate(this);
        }

        /// <summary>
        /// Returns 0 only when obj is an AlignByIterate whose two numbers differ by less than
        /// epsilon, whose labels match ignoring case, and whose three axes and measure-all flag
        /// match. Its three feature lists must also have equal lengths and match ID by ID in order,
        /// ignoring case. Everything else returns -1. For example, level features ["a1"] and ["A1"]
        /// are equal, while ["A1","A2"] and ["A2","A1"] are not.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByIterate)
            {
                AlignByIterate alignByIterate = obj as AlignByIterate;
                if (Math.Abs(pointTargetRadius - alignByIterate.PointTargetRadius) < epsilon
                    && Math.Abs(fixtureTolerance - alignByIterate.FixtureTolerance) < epsilon
                    && string.Compare(startLabel, alignByIterate.StartLabel, true) == 0
                    && string.Compare(errorLabel, alignByIterate.ErrorLabel, true) == 0
                    && levelAxis == alignByIterate.LevelAxis
                    && rotateAxis == alignByIterate.RotateAxis
                    && originAxis == alignByIterate.OriginAxis
                    && measureAllFeatures == alignByIterate.MeasureAllFeatures
                    )
                {
                    // The lengths are checked first, so the indexed loops below never read past
                    // the end of the other object's lists.
                    if (levelFeatures.Count != alignByIterate.LevelFeatures.Count 
                        || rotateFeatures.Count != alignByIterate.RotateFeatures.Count
                        || originFeatures.Count != alignByIterate.OriginFeatures.Count)
                    {
                        return -1;
                    }

                    for (int i = 0; i < levelFeatures.Count; ++i)
                    {
                        if (string.Compare(levelFeatures[i], alignByIterate.LevelFeatures[i], true) != 0)
                        {
                            return -1;
                        }
                    }
                    for (int i = 0; i < rotateFeatures.Count; ++i)
                    {
                        if (string.Compare(rotateFeatures[i], alignByIterate.rotateFeatures[i], true) != 0)
                        {
                            return -1;
                        }
                    }
                    for (int i = 0; i < originFeatures.Count; ++i)
                    {
                        if (string.Compare(originFeatures[i], alignByIterate.originFeatures[i], true) != 0)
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
    }
}
