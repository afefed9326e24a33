/*
 * Maps PC-DMIS alignment commands and assignment commands to plain C# objects and back again. Each
 * class reads its fields from a command of its own OBTYPE in fromPcdmisCommand and writes them
 * back with toPcdmisCommand. CreateCommand adds a command of that type to the part program and
 * then fills it through toPcdmisCommand. Alignment is the container: it walks from a START_ALIGN
 * command to its END_ALIGN and turns each action command in between into an AlignAction subclass;
 * on write it removes those commands and recreates them from its list. CompareTo returns 0 for
 * matching content and -1 otherwise, and Clone works through a copy constructor.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Alignment action for a ROTATEOFF_ALIGN command. It holds the axis rotated about and an
    /// offset angle, kept both as a number and as an optional expression string.
    /// </summary>
    public class AlignByRotateOffset : AlignAction
    {
        public AxisType AxisRotatedAbout { get { return axisRotatedAbout; } set { axisRotatedAbout = value; } }
        public double OffsetAngle { get { return offsetAngle; } set { offsetAngle = value; } }
        /// <summary>
        /// Expression text of the offset field. It is null until it is read from a command or set,
        /// and toPcdmisCommand writes it back only when it is non-empty.
        /// </summary>
        public string OffsetAngleString { get; set; }

        private AxisType axisRotatedAbout = AxisType.ZPLUS;
        private double offsetAngle = 0.0;

        /// <summary>
        /// Resets the same defaults the field initializers give: ZPLUS and a zero angle.
        /// </summary>
        public AlignByRotateOffset() : base()
        {
            axisRotatedAbout = AxisType.ZPLUS;
            offsetAngle = 0.0;
        }

        /// <summary>
        /// OffsetAngleString stays null here, so toPcdmisCommand writes only the numeric angle.
        /// </summary>
        public AlignByRotateOffset(AxisType axisRotatedAbout, double offset) : base()
        {
            this.axisRotatedAbout = axisRotatedAbout;
            this.offsetAngle = offset;
        }

        /// <summary>
        /// The expression string is copied as well, so a clone compares equal to its source.
        /// </summary>
        public AlignByRotateOffset(AlignByRotateOffset rotateOffsetAlign) : base()
        {
            this.axisRotatedAbout = rotateOffsetAlign.AxisRotatedAbout;
            this.offsetAngle = rotateOffsetAlign.OffsetAngle;
            this.OffsetAngleString = rotateOffsetAlign.OffsetAngleString;
        }

        /// <summary>
        /// Returns false and leaves every field untouched when cmd is not a ROTATEOFF_ALIGN.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.ROTATEOFF_ALIGN)
            { return false; }

            // The raw toggle value is cast straight to AxisType, so the enum values must line up
            // with the command's toggle numbering.
            axisRotatedAbout = (AxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);
            // When the field text does not parse, TryParse sets offsetAngle to 0 instead of
            // keeping the old value. Non-numeric text therefore yields 0.0, while
            // OffsetAngleString below still holds the field's expression.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 0), out offsetAngle);
            OffsetAngleString = cmd.GetExpression(ENUM_FIELD_TYPES.F_OFFSET, 0);
            return true;
        }

        /// <summary>
        /// Writes the axis toggle, then the numeric text, then the expression if there is one. It
        /// returns false without touching cmd when the type differs.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if(cmd.Type != OBTYPE.ROTATEOFF_ALIGN)
            { return false; }

            cmd.SetToggleString((int)axisRotatedAbout, ENUM_FIELD_TYPES.AXIS, 0);
            // double.ToString() uses the current culture, so the number is written in that
            // culture's format.
            cmd.PutText(offsetAngle.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 0);
            // The expression is set after the plain text, so it is the last value put into the
            // offset field.
            if (!string.IsNullOrEmpty(this.OffsetAngleString))
            { cmd.SetExpression(this.OffsetAngleString.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 0); }
            return true;
        }

        /// <summary>
        /// Adds a new ROTATEOFF_ALIGN command and fills it from this object. The result of
        /// toPcdmisCommand is not checked.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.ROTATEOFF_ALIGN, true);
            toPcdmisCommand(ref newCmd);
            return newCmd;
        }

        public override object Clone()
        {
            return new AlignByRotateOffset(this);
        }

        /// <summary>
        /// Acts as an equality test. The axes must match, the angles must differ by less than
        /// 1e-05, and the expression strings must match ignoring case. For example, 30.0 against
        /// 30.000005 differs by 5e-6 and matches, while 30.00002 does not. Two null expression
        /// strings compare equal, so a default-built object matches another default-built one.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByRotateOffset)
            {
                AlignByRotateOffset objx = obj as AlignByRotateOffset;
                if (this.axisRotatedAbout == objx.AxisRotatedAbout &&
                    Math.Abs(offsetAngle - objx.OffsetAngle) < 1e-05 &&
                    string.Compare(this.OffsetAngleString, objx.OffsetAngleString, true) == 0)
                { return 0; }
            }
            // Any mismatch, another type or null gives -1, so the result carries no ordering.
            return -1;
        }
    }

    /// <summary>
    /// Alignment action for a TRANS_ALIGN command. It holds the axis translated along and the ID of
    /// the feature the origin is moved to.
    /// </summary>
    public class AlignByTranslate : AlignAction
    {
        public NormalAxisType AxisTranslatedAlong { get { return axisTranslatedAlong; } set { axisTranslatedAlong = value; } }
        public string FeatureTranslatedTo { get { return featureTranslatedTo; } set { featureTranslatedTo = value; } }


        private NormalAxisType axisTranslatedAlong = NormalAxisType.ZAXIS;
        private string featureTranslatedTo = string.Empty;

        public AlignByTranslate() : base()
        {
            axisTranslatedAlong = NormalAxisType.ZAXIS;
            featureTranslatedTo = string.Empty;
        }

        public AlignByTranslate(NormalAxisType axisTranslatedAlong, string featureID) : base()
        {
            this.axisTranslatedAlong = axisTranslatedAlong;
            this.featureTranslatedTo = featureID;
        }

        public AlignByTranslate(AlignByTranslate translateAlign) : base()
        {
            this.axisTranslatedAlong = translateAlign.AxisTranslatedAlong;
            this.featureTranslatedTo = translateAlign.FeatureTranslatedTo;
        }

        /// <summary>
        /// Reads the axis toggle and the feature ID from REF_ID slot 0. It returns false without
        /// changes for any other command type.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TRANS_ALIGN)
            { return false; }

            // The toggle value is cast directly to NormalAxisType, so both sides must use the same
            // numbering.
            axisTranslatedAlong = (NormalAxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);            
            featureTranslatedTo = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }

        /// <summary>
        /// Writes the axis toggle and the feature ID; the ID is upper-cased before it goes into the
        /// command.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.TRANS_ALIGN)
            { return false; }

            cmd.SetToggleString((int)axisTranslatedAlong, ENUM_FIELD_TYPES.AXIS, 0);
            // The stored field itself keeps its case. Because CompareTo ignores case, an object
            // read back from the command still compares equal to this one.
            cmd.PutText(featureTranslatedTo.ToUpper(), ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }

        /// <summary>
        /// Adds a new TRANS_ALIGN command and fills it from this object.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.TRANS_ALIGN, true);
            toPcdmisCommand(ref newCmd);
            return newCmd;
        }

        public override object Clone()
        {
            return new AlignByTranslate(this);
        }

        /// <summary>
        /// Returns 0 only when the axis matches and the feature IDs match ignoring case, for
        /// example "pln1" and "PLN1"; otherwise it returns -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByTranslate)
            {
                AlignByTranslate objx = obj as AlignByTranslate;
                if(this.axisTranslatedAlong == objx.AxisTranslatedAlong &&
                    string.Compare(this.featureTranslatedTo, objx.FeatureTranslatedTo, true) == 0)
                { return 0; }
            }

            return -1;
        }
    }
    
    /// <summary>
    /// Alignment action for a TRANSOFF_ALIGN command: a numeric offset distance along one axis.
    /// Unlike the rotate offset, no expression string is kept.
    /// </summary>
    public class AlignByTranslateOffset : AlignAction        
    {
        public NormalAxisType AxisTranslatedAlong { get { return axisTranslatedAlong; } set { axisTranslatedAlong = value; } }
        public double OffsetDistance { get { return offsetDistance; } set { offsetDistance = value; } }


        private NormalAxisType axisTranslatedAlong = NormalAxisType.ZAXIS;
        private double offsetDistance = 0.0;

        public AlignByTranslateOffset() : base()
        {
            axisTranslatedAlong = NormalAxisType.ZAXIS;
            offsetDistance = 0.0;
        }

        public AlignByTranslateOffset(NormalAxisType axisTranslatedAlong, double offset) : base()
        {
            this.axisTranslatedAlong = axisTranslatedAlong;
            this.offsetDistance = offset;
        }

        public AlignByTranslateOffset(AlignByTranslateOffset translateOffsetAlign) : base()
        {
            this.axisTranslatedAlong = translateOffsetAlign.AxisTranslatedAlong;
            this.offsetDistance = translateOffsetAlign.OffsetDistance;
        }

        /// <summary>
        /// Reads the axis toggle and the offset text. It returns false without changes for any
        /// other command type.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TRANSOFF_ALIGN)
            { return false; }

            axisTranslatedAlong = (NormalAxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);
            // Unparsable offset text leaves offsetDistance at 0 through TryParse's failure value,
            // not at its earlier value.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 0), out offsetDistance);
            return true;
        }

        /// <summary>
        /// Writes the axis toggle and the distance as culture-formatted text; it returns false when
        /// cmd is not a TRANSOFF_ALIGN.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if(cmd.Type != OBTYPE.TRANSOFF_ALIGN)
            { return false; }

            cmd.SetToggleString((int)axisTranslatedAlong, ENUM_FIELD_TYPES.AXIS, 0);
            cmd.PutText(offsetDistance.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 0);
            return true;
        }

        /// <summary>
        /// Adds a new TRANSOFF_ALIGN command and fills it from this object.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.TRANSOFF_ALIGN, true);
            toPcdmisCommand(ref newCmd);
            return newCmd;
        }

        public override object Clone()
        {
            return new AlignByTranslateOffset(this);
        }

        /// <summary>
        /// Equal when the axes match and the distances differ by less than 1e-05. For example, 5.0
        /// and 5.000009 match, while 5.0 and 5.00002 do not.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(obj is AlignByTranslateOffset)
            {
                AlignByTranslateOffset objx = obj as AlignByTranslateOffset;
                if (this.axisTranslatedAlong == objx.AxisTranslatedAlong &&
                    Math.Abs(offsetDistance - objx.OffsetDistance) < 1e-05)
                { return 0; }
            }

            return -1;
        }
    }

    /// <summary>
    /// One feature entry for a best-fit alignment: its ID, its weight, whether it is used, and
    /// which of X, Y and Z take part. It has no command mapping of its own; it only supports
    /// cloning and equality.
    /// </summary>
    public class BestfitAlignFeature : ICloneable, IComparable
    {
        public string FeatureID { get { return featureID; } set { featureID = value; } }
        public double Weight { get { return weight; } set { weight = value; } }
        public bool ItemUsed { get { return itemUsed; } set { itemUsed = value; } }

        public bool UseX { get { return useX; } set { useX = value; } }
        public bool UseY { get { return useY; } set { useY = value; } }
        public bool UseZ { get { return useZ; } set { useZ = value; } }

        /// <summary>
        /// The defaults describe a fully active entry: weight 1.0, the item used, and all three
        /// axes on.
        /// </summary>
        private string featureID = string.Empty;
        private double weight = 1.0;
        private bool itemUsed = true;
        private bool useX = true;
        private bool useY = true;
        private bool useZ = true;

        public BestfitAlignFeature()
        {
            featureID = string.Empty;
            weight = 1.0;
            itemUsed = true;
            useX = true;
            useY = true;
            useZ = true;
        }

        /// <summary>
        /// Copies all six fields, so the clone is independent of the source.
        /// </summary>
        public BestfitAlignFeature(BestfitAlignFeature feature)
        {
            this.featureID = feature.FeatureID;
            this.weight = feature.Weight;
            this.itemUsed = feature.ItemUsed;
            this.useX = feature.UseX;
            this.useY = feature.UseY;
            this.useZ = feature.UseZ;
        }

        #region ICloneable Members

        public object Clone()
        {
            return new BestfitAlignFeature(this);
        }

        #endregion

        #region IComparable Members

        /// <summary>
        /// All six fields must match for 0. The ID is compared ignoring case, and the weights must
        /// differ by less than 1e-05. Anything else, including a different type, gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if(obj is BestfitAlignFeature)
            {
                BestfitAlignFeature objx = obj as BestfitAlignFeature;
                if (string.Compare(featureID, objx.FeatureID, true) == 0 &&
                    Math.Abs(weight - objx.Weight) < 1e-05 &&
                    itemUsed == objx.ItemUsed &&
                    useX == objx.UseX &&
                    useY == objx.UseY &&
                    useZ == objx.UseZ)
                { return 0; }
            }

            return -1;
        }

        #endregion
    }

    /// <summary>
    /// Represents one alignment block in a part program. It holds the START_ALIGN header fields and
    /// the ordered list of action commands found before the matching END_ALIGN.
    /// </summary>
    public class Alignment : Element
    {
        public override string ID { get { return id; } set { id = value; } }
        public string RecallAlignmentID { get { return recallAlignmentID; } set { recallAlignmentID = value; } }
        public bool IsListed { get { return isListed; } set { isListed = value; } }

        /// <summary>
        /// The setter replaces the whole list. A null list set here makes the later Count accesses
        /// throw.
        /// </summary>
        public List<AlignAction> AlignActions { get { return alignActions; } set { alignActions = value; } }

        /// <summary>
        /// Builds a new list on every call; only START_ALIGN is reported.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.START_ALIGN }; }
        }
        private string id = string.Empty;
        private string recallAlignmentID = string.Empty;
        private bool isListed = true;

        /// <summary>
        /// Action order follows the order of the commands in the block and is kept when writing
        /// back.
        /// </summary>
        private List<AlignAction> alignActions;

        public Alignment() : base()
        {
            id = string.Empty;
            recallAlignmentID = string.Empty;
            isListed = true;
            alignActions = new List<AlignAction>();
        }

        /// <summary>
        /// The result of fromPcdmisCommand is ignored. A command that is not an alignment leaves
        /// the object with its empty defaults.
        /// </summary>
        public Alignment(Command cmd) : base()
        {
            id = string.Empty;
            recallAlignmentID = string.Empty;
            isListed = true;
            alignActions = new List<AlignAction>();

            fromPcdmisCommand(cmd);
        }


        /// <summary>
        /// Deep-copies the actions through Clone, so later edits to this list or its actions do not
        /// reach the source.
        /// </summary>
        public Alignment(Alignment align) : base()
        {
            id = align.ID;
            recallAlignmentID = align.RecallAlignmentID;
            isListed = align.IsListed;
            alignActions = new List<AlignAction>();
            for (int i = 0; i < align.AlignActions.Count; ++i)
            { alignActions.Add((AlignAction)align.AlignActions[i].Clone()); }
        }

        /// <summary>
        /// Recognises the ten action command types that fromPcdmisCommand converts, and returns
        /// false for null. clearAllAlignActionCommands uses it to decide which commands to delete.
        /// </summary>
        private bool isAlignAction(Command cmd)
        {
            if (cmd == null)
            { return false; }

            return (cmd.Type == OBTYPE.BF2D_ALIGN ||
                cmd.Type == OBTYPE.BF3D_ALIGN ||
                cmd.Type == OBTYPE.BFUSER_ALIGN ||
                cmd.Type == OBTYPE.ITER_ALIGN ||
                cmd.Type == OBTYPE.LEVEL_ALIGN ||
                cmd.Type == OBTYPE.ROTATE_ALIGN ||
                cmd.Type == OBTYPE.ROTATE_CIRCLE_ALIGN ||
                cmd.Type == OBTYPE.ROTATEOFF_ALIGN ||
                cmd.Type == OBTYPE.TRANS_ALIGN ||
                cmd.Type == OBTYPE.TRANSOFF_ALIGN);
        }

        /// <summary>
        /// Walks forward from the START_ALIGN under cmd and deletes every action command up to
        /// END_ALIGN. Other commands inside the block are left in place. It then moves cmd back
        /// onto a START_ALIGN so the caller can keep using it.
        /// </summary>
        private void clearAllAlignActionCommands(Command cmd)
        {
            if (cmd == null)
            { return; }

            // Next() runs before the type test, so the START_ALIGN itself is never examined. A
            // false return at the end of the program also ends the loop.
            while (cmd.Next() && cmd.Type != OBTYPE.END_ALIGN)
            {
                // Meeting another START_ALIGN means the scan has left this block.
                if (cmd.Type == OBTYPE.START_ALIGN)
                {
                    // Stepping back off the later START_ALIGN keeps the rewind loop below from
                    // stopping at it, so the loop returns to this block's start instead.
                    cmd.Prev();
                    break;
                }

                if (isAlignAction(cmd))
                { cmd.Remove(); }
            }

            // Rewinds until a START_ALIGN is reached, or stops when Prev() reports the start of
            // the program.
            while (cmd.Type != OBTYPE.START_ALIGN)
            {
                if (!cmd.Prev())
                { break; }
            }
        }

        #region Element Overrides

        /// <summary>
        /// Reads the header and then collects the actions by stepping cmd forward until END_ALIGN.
        /// It returns false without changes when cmd is not an alignment. Next and Prev move cmd
        /// itself, which is why it is rewound to START_ALIGN before returning.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!cmd.IsAlignment())
            { return false; }

            id = cmd.ID;
            // Toggle value 2 means listed; toPcdmisCommand writes 2 or 1 to match.
            isListed = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ALIGN_LIST, 0) == 2;
            // The recalled alignment ID lives in REF_ID slot 1.
            recallAlignmentID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
            // Clearing first stops a repeated read from appending duplicate actions.
            alignActions.Clear();
            while (cmd.Type != OBTYPE.END_ALIGN)
            {
                // Advancing before the tests skips the START_ALIGN. Commands of any type not
                // handled below are passed over without an entry.
                cmd.Next();
                if (cmd.Type == OBTYPE.LEVEL_ALIGN)
                {
                    AlignByLevel levelAlign = new AlignByLevel();
                    levelAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(levelAlign);
                }
                else if (cmd.Type == OBTYPE.ROTATE_ALIGN)
                {
                    AlignByRotate rotateAlign = new AlignByRotate();
                    rotateAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(rotateAlign);
                }
                else if (cmd.Type == OBTYPE.ROTATEOFF_ALIGN)
                {
                    AlignByRotateOffset rotateOffsetAlign = new AlignByRotateOffset();
                    rotateOffsetAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(rotateOffsetAlign);

                }
                else if (cmd.Type == OBTYPE.ROTATE_CIRCLE_ALIGN)
                {
                    AlignByRotateCircle rotateCircleAlign = new AlignByRotateCircle();
                    rotateCircleAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(rotateCircleAlign);
                }
                else if (cmd.Type == OBTYPE.TRANS_ALIGN)
                {
                    AlignByTranslate translateAlign = new AlignByTranslate();
                    translateAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(translateAlign);
                }
                else if (cmd.Type == OBTYPE.TRANSOFF_ALIGN)
                {
                    AlignByTranslateOffset translateOffsetAlign = new AlignByTranslateOffset();
                    translateOffsetAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(translateOffsetAlign);

                }
                else if (cmd.Type == OBTYPE.ITER_ALIGN)
                {
                    AlignByIterate iterateAlign = new AlignByIterate();
                    iterateAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(iterateAlign);

                }
                else if (cmd.Type == OBTYPE.BF2D_ALIGN)
                {
                    AlignByBestfit2D bestfitAlign = new AlignByBestfit2D();
                    bestfitAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(bestfitAlign);
                }
                else if (cmd.Type == OBTYPE.BF3D_ALIGN)
                {
                    AlignByBestfit3D bestfitAlign = new AlignByBestfit3D();
                    bestfitAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(bestfitAlign);
                }
                else if (cmd.Type == OBTYPE.BFUSER_ALIGN)
                {
                    AlignByBestfitUser bestfitAlign = new AlignByBestfitUser();
                    bestfitAlign.fromPcdmisCommand(cmd);
                    alignActions.Add(bestfitAlign);
                }
            }
            // Steps back so the caller's cmd again sits on the START_ALIGN it passed in.
            while (cmd.Type != OBTYPE.START_ALIGN)
            { cmd.Prev(); }

            return true;
        }


        /// <summary>
        /// Writes the header fields, deletes the old action commands, and then recreates one
        /// command per entry in alignActions, in list order. It returns false and changes nothing
        /// when cmd is not an alignment.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            //make sure that it is an alignment.
            if (!cmd.IsAlignment())
            { return false; }
            cmd.PutText(id, ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(recallAlignmentID, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.SetToggleString(isListed ? 2 : 1, ENUM_FIELD_TYPES.ALIGN_LIST, 0);
            // Old action commands must go first, or the block would hold both the old actions and
            // the new ones.
            clearAllAlignActionCommands(cmd);
            // Moves the insertion point to just after cmd before the actions are added.
            cmd.Parent.InsertionPointAfter(cmd);
            for (int i = 0; i < alignActions.Count; ++i)
            { alignActions[i].CreateCommand(cmd.Parent.Parent); }
            // clearAllAlignActionCommands left cmd on a START_ALIGN; this loop keeps it there
            // before returning.
            while (cmd.Type != OBTYPE.START_ALIGN)
            { cmd.Prev(); }
            return true;
        }

        /// <summary>
        /// Adds the START_ALIGN, fills it through toPcdmisCommand (which also creates the action
        /// commands), and then closes the block with END_ALIGN. The START_ALIGN command is what
        /// gets returned.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.START_ALIGN, true);
            toPcdmisCommand(ref newCmd);
            partProgram.Commands.Add(OBTYPE.END_ALIGN, true);
            return newCmd;
        }

        /// <summary>
        /// Compares the ID and the recalled ID ignoring case, then the listed flag and the action
        /// count, and then the actions pairwise by position. The same two actions in swapped order
        /// give -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Alignment)
            {
                Alignment objx = obj as Alignment;
                if (string.Compare(id, objx.ID, true) == 0 &&
                    string.Compare(recallAlignmentID, objx.RecallAlignmentID, true) == 0 &&
                    isListed == objx.IsListed)
                {
                    if (alignActions.Count == objx.AlignActions.Count)
                    {
                        for (int i = 0; i < alignActions.Count; ++i)
                        {
                            if (alignActions[i].CompareTo(objx.AlignActions[i]) != 0)
                            { return -1; }
                        }
                        return 0;
                    }
                }
            }
            return -1;
        }

        public override object Clone()
        {
            return new Alignment(this);
        }

        #endregion
    }

    /// <summary>
    /// Element for an EQUATE_ALIGN command, which links two alignment IDs.
    /// </summary>
    public class EquateAlignment : Element
    {
        public string NewAlignID { get { return newAlignID; } set { newAlignID = value; } }
        public string OriginalAlignID { get { return originalAlignID; } set { originalAlignID = value; } }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.EQUATE_ALIGN }; }
        }

        private string newAlignID = string.Empty;
        private string originalAlignID = string.Empty;

        public EquateAlignment() : base()
        {
            newAlignID = string.Empty;
            originalAlignID = string.Empty;
        }

        public EquateAlignment(string newAlignID, string originalAlignID) : base()
        {
            this.newAlignID = newAlignID;
            this.originalAlignID = originalAlignID;
        }

        /// <summary>
        /// The result of fromPcdmisCommand is ignored, so a command of the wrong type leaves both
        /// IDs empty.
        /// </summary>
        public EquateAlignment(Command cmd) : base()
        {
            newAlignID = string.Empty;
            originalAlignID = string.Empty;

            fromPcdmisCommand(cmd);
        }

        public EquateAlignment(EquateAlignment equateAlignment) : base()
        {
            this.newAlignID = equateAlignment.NewAlignID;
            this.originalAlignID = equateAlignment.OriginalAlignID;
        }

        #region Element Overrides

        /// <summary>
        /// The new ID is in REF_ID slot 1 and the original ID in slot 2; toPcdmisCommand writes
        /// them back to the same slots.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.EQUATE_ALIGN)
            { return false; }
            newAlignID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
            originalAlignID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.EQUATE_ALIGN)
            { return false; }
            cmd.PutText(newAlignID, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.PutText(originalAlignID, ENUM_FIELD_TYPES.REF_ID, 2);
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.EQUATE_ALIGN, true);
            toPcdmisCommand(ref newCmd);
            return newCmd;
        }

        /// <summary>
        /// Returns 0 when both IDs match ignoring case, and -1 otherwise.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is EquateAlignment)
            {
                EquateAlignment objx = obj as EquateAlignment;
                if (string.Compare(newAlignID, objx.NewAlignID, true) == 0 &&
                    string.Compare(originalAlignID, objx.OriginalAlignID, true) == 0)
                { return 0; }
            }
            return -1;
        }

        public override object Clone()
        {
            return new EquateAlignment(this);
        }

        #endregion
    }

    /// <summary>
    /// Element for a RECALL_ALIGN command: the alignment ID to recall, a file name, and whether the
    /// source is internal or external.
    /// </summary>
    public class RecallAlignment : Element
    {
        public override string ID { get { return id; } set { id = value; } }
        public string FileName { get { return fileName; } set { fileName = value; } }
        public AlignIntExtTypeEnum Type { get { return type; } set { type = value; } }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.RECALL_ALIGN }; }
        }
        private string id = string.Empty;
        private string fileName = string.Empty;
        /// <summary>
        /// External is the default, so a default-built object writes its file name in
        /// toPcdmisCommand.
        /// </summary>
        private AlignIntExtTypeEnum type = AlignIntExtTypeEnum.External;

        public RecallAlignment() : base()
        {
            id = string.Empty;
            fileName = string.Empty;
            type = AlignIntExtTypeEnum.External;
        }

        /// <summary>
        /// When cmd is not a RECALL_ALIGN, the defaults stay in place because the read returns
        /// false.
        /// </summary>
        public RecallAlignment(Command cmd) : base()
        {
            id = string.Empty;
            fileName = string.Empty;
            type = AlignIntExtTypeEnum.External;

            fromPcdmisCommand(cmd);
        }

        public RecallAlignment(RecallAlignment recallAlign) : base()
        {
            id = recallAlign.ID;
            fileName = recallAlign.FileName;
            type = recallAlign.Type;
        }

        #region ElementOverrides

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.RECALL_ALIGN)
            { return false; }

            // The toggle value is cast directly to AlignIntExtTypeEnum, so the two numberings must
            // agree.
            type = (AlignIntExtTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.INTERNAL_EXTERNAL, 0);
            id = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.RECALL_ALIGN)
            { return false; }

            // The type is set before the text fields are written.
            cmd.SetToggleString((int)type, ENUM_FIELD_TYPES.INTERNAL_EXTERNAL, 0);
            // The ID is always written; the file name only when the type is not Internal. For
            // Internal the file name stays as it is on the command.
            cmd.PutText(id, ENUM_FIELD_TYPES.REF_ID, 0);
            if (type != AlignIntExtTypeEnum.Internal)
            { cmd.PutText(fileName, ENUM_FIELD_TYPES.FILE_NAME, 0); }
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.RECALL_ALIGN, true);
            toPcdmisCommand(ref newCmd);
            return newCmd;
        }

        /// <summary>
        /// Compares the ID and file name ignoring case, and the type exactly. The file name takes
        /// part even for Internal, although toPcdmisCommand does not write it then.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is RecallAlignment)
            {
                RecallAlignment objx = obj as RecallAlignment;
                if (string.Compare(id, objx.ID, true) == 0 &&
                    string.Compare(fileName, objx.FileName, true) == 0 &&
                    type == objx.Type)
                { return 0; }
            }

            return -1;
        }

        public override object Clone()
        {
            return new RecallAlignment(this);
        }

        #endregion
    }

    /// <summary>
    /// Element for a SAVE_ALIGN command: the alignment ID, the target file name and a save mode.
    /// </summary>
    public class SaveAlignment : Element
    {
        public override string ID { get { return id; } set { id = value; } }
        public string FileName { get { return fileName; } set { fileName = value; } }
        public AlignSaveModeEnum Mode { get { return mode; } set { mode = value; } }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.SAVE_ALIGN }; }
        }
        private string id = string.Empty;
        private string fileName = string.Empty;
        private AlignSaveModeEnum mode = AlignSaveModeEnum.Both;

        public SaveAlignment() : base()
        {
            id = string.Empty;
            fileName = string.Empty;
            mode = AlignSaveModeEnum.Both;
        }

        public SaveAlignment(Command cmd) : base()
        {
            id = string.Empty;
            fileName = string.Empty;
            mode = AlignSaveModeEnum.Both;

            fromPcdmisCommand(cmd);
        }

        public SaveAlignment(SaveAlignment saveAlign) : base()
        {
            id = saveAlign.ID;
            fileName = saveAlign.FileName;
            mode = saveAlign.Mode;
        }

        #region Element Overrides

        public override bool fromPcdmisCommand(Command cmd)
        {
            if(cmd.Type != OBTYPE.SAVE_ALIGN)
            { return false; }
            
            id = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
            // The mode is the raw toggle value cast to AlignSaveModeEnum.
            mode = (AlignSaveModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SAVE_ALIGN_CAD_TO_PARTS, 0);
            return true;
        }

        /// <summary>
        /// Writes the file name, the ID and the mode toggle; it returns false without changes for
        /// any other command type.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if(cmd.Type != OBTYPE.SAVE_ALIGN)
            { return false; }

            cmd.PutText(fileName, ENUM_FIELD_TYPES.FILE_NAME, 0);
            cmd.PutText(id, ENUM_FIELD_TYPES.REF_ID, 0);
            cmd.SetToggleString((int)mode, ENUM_FIELD_TYPES.SAVE_ALIGN_CAD_TO_PARTS, 0);
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.SAVE_ALIGN, true);
            toPcdmisCommand(ref newCmd);
            return newCmd;
        }

        /// <summary>
        /// The ID and file name are compared ignoring case and the mode exactly; only a full match
        /// gives 0.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(obj is SaveAlignment)
            {
                SaveAlignment objx = obj as SaveAlignment;
                if (string.Compare(id, objx.ID, true) == 0 &&
                    string.Compare(fileName, objx.FileName, true) == 0 &&
                    mode == objx.Mode)
                { return 0; }
            }

            return -1;
        }

        public override object Clone()
        {
            return new SaveAlignment(this);
        }



        #endregion
    }
    
    /// <summary>
    /// Element for an ASSIGNMENT command: the destination variable and its source expression, both
    /// kept as raw text.
    /// </summary>
    public class Assign : Element
    {
        public string DestVar { get { return destVar; } set { destVar = value; } }
        public string Expression { get { return expression; } set { expression = value; } }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.ASSIGNMENT }; }
        }
        private string destVar = "";
        private string expression = "";

        /// <summary>
        /// Both strings stay empty, matching their initializers.
        /// </summary>
        public Assign()
        { }

        public Assign(string inDestVar, string inExpression) 
        {
            destVar = inDestVar;
            expression = inExpression;
        }

        /// <summary>
        /// The return value of fromPcdmisCommand is ignored, so a command of another type leaves
        /// both strings empty.
        /// </summary>
        public Assign(Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public Assign(Assign asgnObj) {
            destVar = asgnObj.DestVar;
            expression = asgnObj.Expression;
        }   // Assign

        #region Element Overrides

        /// <summary>
        /// The destination comes from DEST_EXPR and the expression from SRC_EXPR; any other command
        /// type returns false unchanged.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.ASSIGNMENT)
            {
                destVar = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
                expression = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
                return true;
            }

            return false;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type == OBTYPE.ASSIGNMENT)
            {
                cmd.PutText(destVar, ENUM_FIELD_TYPES.DEST_EXPR, 0);
                cmd.PutText(expression, ENUM_FIELD_TYPES.SRC_EXPR, 0);

                return true;
            }

            return false;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.ASSIGNMENT, true);
            // The command is filled only when Add returned one; a null is passed back to the
            // caller as is.
            if (newCmd != null)
            { toPcdmisCommand(ref newCmd); }

            return newCmd;
        }	// CreateCommand

        public override object Clone()
        {
            return new Assign(this);
        } 	// Clone

        /// <summary>
        /// Both fields are compared ignoring case, so "V1" = "a+1" matches "v1" = "A+1".
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(obj is Assign)
            {
                Assign objx = obj as Assign;
                if (string.Compare(destVar, objx.DestVar, true) == 0 &&
                    string.Compare(expression, objx.Expression, true) == 0)
                { return 0; }
            }

            return -1;
        }


        #endregion
    }

    
}
