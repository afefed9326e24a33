// Alignment, AlignByTranslate, RecallAlignment and SaveAlignment of this library (missing from the files shipped), modelled on RalraNor.PcdmisAutomationHelper.ClassLibrary's,
// in this library's vocabulary (FromPcdmisCommand/ToPcdmisCommand).
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Enum;
using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;

namespace PcDmisDispatcher.Alignments
{
    /// <summary>
    /// One translation step of an alignment: the axis along which the origin moves and the feature
    /// it moves to. It is read from and written to a TRANS_ALIGN command.
    /// </summary>
    public class AlignByTranslate : AlignAction
    {
        public NormalAxisType AxisTranslatedAlong { get { return axisTranslatedAlong; } set { axisTranslatedAlong = value; } }
        public string FeatureTranslatedTo { get { return featureTranslatedTo; } set { featureTranslatedTo = value; } }


        /// <summary>
        /// The defaults are the Z axis and no feature, and the parameterless constructor sets the
        /// same values again.
        /// </summary>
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
        /// Reads a TRANS_ALIGN command: the axis toggle and the feature reference text at index 0.
        /// Any other command type returns false and leaves both fields as they were.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TRANS_ALIGN)
            { return false; }

            // The toggle number is cast straight to NormalAxisType, and ToPcdmisCommand writes the
            // same number back.
            axisTranslatedAlong = (NormalAxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);            
            featureTranslatedTo = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }

        /// <summary>
        /// Writes the axis toggle and the feature reference into an existing TRANS_ALIGN command.
        /// Another command type returns false and writes nothing.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.TRANS_ALIGN)
            { return false; }

            cmd.SetToggleString((int)axisTranslatedAlong, ENUM_FIELD_TYPES.AXIS, 0);
            // The feature's id is turned into its command name (as AlignByLevel does) and written
            // in upper case. CompareTo ignores case, so a read-back still compares equal.
            cmd.PutText(GetCommandNameByCommandId(featureTranslatedTo).ToUpper(), ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }

        /// <summary>
        /// Adds a new TRANS_ALIGN command to the program, then fills it through ToPcdmisCommand.
        /// PartProgram is stored first, so it is already set while the command is written.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            PartProgram = partProgram;
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.TRANS_ALIGN, true);
            ToPcdmisCommand(ref newCmd);
            return newCmd;
        }

        /// <summary>
        /// Stores the ID map before delegating, so the map is in place when the feature reference
        /// is written.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(partProgram);
        }

        public override object Clone()
        {
            return new AlignByTranslate(this);
        }

        /// <summary>
        /// Returns 0 only for another AlignByTranslate with the same axis and a feature name that
        /// is equal ignoring case. Anything else, null included, gives -1, so the result works as
        /// an equality test and not as an ordering.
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
    /// A whole alignment block. It holds the START_ALIGN command's ID, recalled alignment and list
    /// flag, plus the ordered actions read from the commands between START_ALIGN and END_ALIGN.
    /// </summary>
    public class Alignment : Element
    {
        public override string ID { get { return id; } set { id = value; } }
        public string RecallAlignmentID { get { return recallAlignmentID; } set { recallAlignmentID = value; } }
        public bool IsListed { get { return isListed; } set { isListed = value; } }
        /// <summary>A best fit the operator measures by hand (kept with the element; the commands are the same).</summary>
        public bool IsManual { get; set; }

        public List<AlignAction> AlignActions { get { return alignActions; } set { alignActions = value; } }

        /// <summary>
        /// A new list is built on each read.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.START_ALIGN }; }
        }
        private string id = string.Empty;
        private string recallAlignmentID = string.Empty;
        private bool isListed = true;

        private List<AlignAction> alignActions;

        public Alignment() : base()
        {
            id = string.Empty;
            recallAlignmentID = string.Empty;
            isListed = true;
            alignActions = new List<AlignAction>();
        }

        /// <summary>
        /// Any command that is not an alignment leaves the defaults in place, because the result of
        /// FromPcdmisCommand is ignored.
        /// </summary>
        public Alignment(Command cmd) : base()
        {
            id = string.Empty;
            recallAlignmentID = string.Empty;
            isListed = true;
            alignActions = new List<AlignAction>();

            FromPcdmisCommand(cmd);
        }


        /// <summary>
        /// Copies the header fields into a new list of cloned actions, so adding or removing
        /// actions in the copy leaves the source's list unchanged.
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
        /// True for the ten action command types that can sit inside an alignment block, and false
        /// for null. These are the types that clearAllAlignActionCommands removes.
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
        /// Walks forward from the START_ALIGN command and removes every action command before
        /// END_ALIGN. If another START_ALIGN comes first, the walk steps back one command and
        /// stops. The second loop returns the cursor to START_ALIGN, or to the first command if it
        /// finds none.
        /// </summary>
        private void clearAllAlignActionCommands(Command cmd)
        {
            if (cmd == null)
            { return; }

            // The END_ALIGN check runs after Next, so the walk stops on END_ALIGN without removing
            // it. Next returning false at the end of the program also ends the walk.
            while (cmd.Next() && cmd.Type != OBTYPE.END_ALIGN)
            {
                if (cmd.Type == OBTYPE.START_ALIGN)
                {
                    cmd.Prev();
                    break;
                }

                if (isAlignAction(cmd))
                { cmd.Remove(); }
            }

            while (cmd.Type != OBTYPE.START_ALIGN)
            {
                if (!cmd.Prev())
                { break; }
            }
        }

        #region Element Overrides

        /// <summary>
        /// Fills the element from a START_ALIGN command and the commands after it. The cursor moves
        /// forward through the block and back again, so on return cmd points at the same
        /// START_ALIGN it was given.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (!cmd.IsAlignment())
            { return false; }

            id = cmd.ID;
            // A toggle value of 2 means listed. ToPcdmisCommand writes 2 or 1 to match.
            isListed = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ALIGN_LIST, 0) == 2;
            // Index 1 of REF_ID holds the recalled alignment, the same slot that ToPcdmisCommand
            // writes.
            recallAlignmentID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
            // Clearing first means that reading the same block twice still gives one copy of each
            // action.
            alignActions.Clear();
            // Each pass moves to the next command and keeps it only if it is one of the seven
            // types below. TRANSOFF_ALIGN, ROTATEOFF_ALIGN, ROTATE_CIRCLE_ALIGN and any other
            // commands in the block are passed over and do not appear in AlignActions.
            while (cmd.Type != OBTYPE.END_ALIGN)
            {
                cmd.Next();
                if (cmd.Type == OBTYPE.LEVEL_ALIGN)
                {
                    AlignByLevel levelAlign = new AlignByLevel();
                    levelAlign.FromPcdmisCommand(cmd);
                    alignActions.Add(levelAlign);
                }
                else if (cmd.Type == OBTYPE.ROTATE_ALIGN)
                {
                    AlignByRotate rotateAlign = new AlignByRotate();
                    rotateAlign.FromPcdmisCommand(cmd);
                    alignActions.Add(rotateAlign);
                }
                else if (cmd.Type == OBTYPE.TRANS_ALIGN)
                {
                    AlignByTranslate translateAlign = new AlignByTranslate();
                    translateAlign.FromPcdmisCommand(cmd);
                    alignActions.Add(translateAlign);
                }
                else if (cmd.Type == OBTYPE.ITER_ALIGN)
                {
                    AlignByIterate iterateAlign = new AlignByIterate();
                    iterateAlign.FromPcdmisCommand(cmd);
                    alignActions.Add(iterateAlign);

                }
                else if (cmd.Type == OBTYPE.BF2D_ALIGN)
                {
                    AlignByBestfit2D bestfitAlign = new AlignByBestfit2D();
                    bestfitAlign.FromPcdmisCommand(cmd);
                    alignActions.Add(bestfitAlign);
                }
                else if (cmd.Type == OBTYPE.BF3D_ALIGN)
                {
                    AlignByBestfit3D bestfitAlign = new AlignByBestfit3D();
                    bestfitAlign.FromPcdmisCommand(cmd);
                    alignActions.Add(bestfitAlign);
                }
                else if (cmd.Type == OBTYPE.BFUSER_ALIGN)
                {
                    AlignByBestfitUser bestfitAlign = new AlignByBestfitUser();
                    bestfitAlign.FromPcdmisCommand(cmd);
                    alignActions.Add(bestfitAlign);
                }
            }
            // Walks back to START_ALIGN so the caller's command object is left where it was passed
            // in.
            while (cmd.Type != OBTYPE.START_ALIGN)
            { cmd.Prev(); }

            return true;
        }


        /// <summary>
        /// Writes the header fields into the START_ALIGN command, then rebuilds the block's
        /// actions. The old action commands are removed, the insertion point is set right after the
        /// start command, and each action creates its command there in list order.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            //make sure that it is an alignment.
            if (!cmd.IsAlignment())
            { return false; }
            cmd.PutText(id, ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(recallAlignmentID, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.SetToggleString(isListed ? 2 : 1, ENUM_FIELD_TYPES.ALIGN_LIST, 0);
            // Clearing must come before inserting, or the new action commands would be removed
            // together with the old ones.
            clearAllAlignActionCommands(cmd);
            cmd.Parent.InsertionPointAfter(cmd);
            // cmd.Parent.Parent is passed as the part program, and the shared ID map is passed
            // along with each action.
            for (int i = 0; i < alignActions.Count; ++i)
            { alignActions[i].CreateCommand(cmd.Parent.Parent, PcDmisToCruiserIdsMap); }
            // Returns to START_ALIGN so that cmd still refers to the start of the block when the
            // method returns.
            while (cmd.Type != OBTYPE.START_ALIGN)
            { cmd.Prev(); }
            return true;
        }

        /// <summary>
        /// Adds START_ALIGN and writes the header and actions into it. END_ALIGN is added
        /// afterwards to close the block, and the START_ALIGN command is returned.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.START_ALIGN, true);
            ToPcdmisCommand(ref newCmd);
            partProgram.Commands.Add(OBTYPE.END_ALIGN, true);
            return newCmd;
        }

        /// <summary>
        /// Returns 0 only when the ID and the recalled ID match ignoring case, the list flag
        /// matches, and both hold the same number of actions with each pair comparing 0 in order.
        /// The same actions in a different order give -1, and so does null.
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
    /// A RECALL_ALIGN command that recalls either an alignment of this program by ID (Internal) or
    /// one stored in a file (External). External is the default.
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
        private AlignIntExtTypeEnum type = AlignIntExtTypeEnum.External;

        public RecallAlignment() : base()
        {
            id = string.Empty;
            fileName = string.Empty;
            type = AlignIntExtTypeEnum.External;
        }

        /// <summary>
        /// Offsets and the row-major 3x3 matrix of an alignment written before it is recalled
        /// (writeBeforeRecall); either may be null.
        /// </summary>
        public List<double> Translation { get; set; }
        public List<double> Rotation { get; set; }

        /// <summary>When set, CreateCommand first writes an alignment of this ID from Translation and Rotation.</summary>
        public bool writeBeforeRecall;

        /// <summary>A recall of an alignment of this program (Internal), made from offsets and a matrix.</summary>
        public RecallAlignment(string id, List<double> translation, List<double> rotation) : this()
        {
            this.id = id;
            type = AlignIntExtTypeEnum.Internal;
            Translation = translation;
            Rotation = rotation;
        }

        /// <summary>
        /// Starts from the defaults, and a command that is not RECALL_ALIGN leaves them in place
        /// because the result of FromPcdmisCommand is ignored.
        /// </summary>
        public RecallAlignment(Command cmd) : base()
        {
            id = string.Empty;
            fileName = string.Empty;
            type = AlignIntExtTypeEnum.External;

            FromPcdmisCommand(cmd);
        }

        public RecallAlignment(RecallAlignment recallAlign) : base()
        {
            id = recallAlign.ID;
            fileName = recallAlign.FileName;
            type = recallAlign.Type;
        }

        #region ElementOverrides

        /// <summary>
        /// Reads the internal/external toggle and both the ID and the file name, whichever of them
        /// the command holds.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.RECALL_ALIGN)
            { return false; }

            type = (AlignIntExtTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.INTERNAL_EXTERNAL, 0);
            id = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
            return true;
        }

        /// <summary>
        /// Writes the toggle, then only the field for that kind: the ID for Internal and the file
        /// name otherwise.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.RECALL_ALIGN)
            { return false; }

            cmd.SetToggleString((int)type, ENUM_FIELD_TYPES.INTERNAL_EXTERNAL, 0);
            if (type == AlignIntExtTypeEnum.Internal)
            { cmd.PutText(id, ENUM_FIELD_TYPES.REF_ID, 0); }
            else
            { cmd.PutText(fileName, ENUM_FIELD_TYPES.FILE_NAME, 0); }
            return true;
        }

        /// <summary>
        /// When writeBeforeRecall is set, the alignment's commands are added first, so the recall
        /// that follows refers to an alignment defined earlier in the program.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            if (writeBeforeRecall)
            {
                writeAlignment(partProgram);
            }
            Command newCmd = (Command)partProgram.Commands.Add(OBTYPE.RECALL_ALIGN, true);
            ToPcdmisCommand(ref newCmd);
            return newCmd;
        }

        /// <summary>
        /// Writes the alignment ID: a translation offset along each axis whose offset is not 0 and a
        /// rotation offset about Z for the matrix's turn in the XY plane when it has one.
        /// </summary>
        private void writeAlignment(PartProgram partProgram)
        {
            // The START_ALIGN command gets the same ID that ToPcdmisCommand later writes into the
            // recall.
            Command start = partProgram.Commands.Add(OBTYPE.START_ALIGN, true);
            start.PutText(id, ENUM_FIELD_TYPES.ID, 0);
            NormalAxisType[] axes = { NormalAxisType.XAXIS, NormalAxisType.YAXIS, NormalAxisType.ZAXIS };
            // At most three offsets are read, for X, Y and Z by index, and a null or shorter list
            // writes fewer. Zero offsets are skipped. Values use the invariant culture, so the
            // decimal point does not depend on the system locale. For example, Translation [0,
            // 2.5, -1] writes a Y offset of 2.5 and a Z offset of -1.
            for (int i = 0; Translation != null && i < 3 && i < Translation.Count; i++)
            {
                if (Translation[i] == 0) continue;
                Command off = partProgram.Commands.Add(OBTYPE.TRANSOFF_ALIGN, true);
                off.SetToggleString((int)axes[i], ENUM_FIELD_TYPES.AXIS, 0);
                off.PutText(Translation[i].ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.F_OFFSET, 0);
            }
            if (Rotation != null && Rotation.Count >= 9)
            {
                // In row-major order Rotation[0] and Rotation[3] are the X and Y parts of the
                // first column, so Atan2 gives the turn in the XY plane, converted to degrees. A
                // 90° turn about Z has Rotation[0]=0 and Rotation[3]=1, so Atan2(1, 0) gives 90.
                // No other matrix entry is used.
                double angle = Math.Atan2(Rotation[3], Rotation[0]) * 180.0 / Math.PI;
                // An angle of exactly 0 writes no rotation command, just as a zero translation
                // offset is skipped.
                if (angle != 0)
                {
                    Command rot = partProgram.Commands.Add(OBTYPE.ROTATEOFF_ALIGN, true);
                    rot.SetToggleString((int)AxisType.ZPLUS, ENUM_FIELD_TYPES.AXIS, 0);
                    rot.PutText(angle.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.F_OFFSET, 0);
                }
            }
            // END_ALIGN closes the block before CreateCommand adds the recall after it.
            partProgram.Commands.Add(OBTYPE.END_ALIGN, true);
        }

        /// <summary>
        /// The comparison covers both the ID and the file name, including the one that
        /// ToPcdmisCommand does not write.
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
    /// A SAVE_ALIGN command: the ID of the alignment to save, the file it is saved to, and the save
    /// mode toggle, with Both as the default mode.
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

        /// <summary>
        /// As with RecallAlignment, a command that is not SAVE_ALIGN leaves the defaults in place,
        /// because the result of FromPcdmisCommand is ignored.
        /// </summary>
        public SaveAlignment(Command cmd) : base()
        {
            id = string.Empty;
            fileName = string.Empty;
            mode = AlignSaveModeEnum.Both;

            FromPcdmisCommand(cmd);
        }

        public SaveAlignment(SaveAlignment saveAlign) : base()
        {
            id = saveAlign.ID;
            fileName = saveAlign.FileName;
            mode = saveAlign.Mode;
        }

        #region Element Overrides

        /// <summary>
        /// The SAVE_ALIGN_CAD_TO_PARTS toggle number is cast straight to AlignSaveModeEnum, and
        /// ToPcdmisCommand writes the same number back.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if(cmd.Type != OBTYPE.SAVE_ALIGN)
            { return false; }
            
            id = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
            mode = (AlignSaveModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SAVE_ALIGN_CAD_TO_PARTS, 0);
            return true;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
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
            ToPcdmisCommand(ref newCmd);
            return newCmd;
        }

        /// <summary>
        /// Uses the same scheme as the other elements: 0 when the ID and file name are equal
        /// ignoring case and the mode is equal, and -1 otherwise.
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
}
