/*
 * Holds a mode command's name and mode text, and converts them to and from a PC-DMIS command.
 * FromPcdmisCommand copies the name and mode fields out of a mode command. ToPcdmisCommand writes
 * them back, turning the mode text into the DCC or manual setting. CreateCommand adds a new mode
 * command to a part program and then fills it through ToPcdmisCommand. Clone and CompareTo copy
 * the pair or test it for equality.
 */
using PCDLRN;
using System.Collections.Generic;

namespace PcDmisDispatcher.Modes
{
    public class Mode : PcDmisDispatcher.Features.Element
    {
        string id = "";
        string mode = "";
        public override string ID
        {
            get => id;
            set => id = value;

        }
        public string ModeType
        {
            get => mode;
            set => mode = value;

        }
        public Mode()
        {
        }

        public Mode(string inId, string theMode)
        {
            id = inId;
            mode = theMode;
        }

        public Mode(Command cmd)
        {
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies both fields from another Mode. Clone builds its copy through this constructor.
        /// </summary>
        public Mode(Mode cmtObj)
        {
            id = cmtObj.ID;
            mode = cmtObj.mode;
        }

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.COMMAND_TYPE_MODE};

        /// <summary>
        /// Returns false and leaves both fields as they were when the command is not a mode
        /// command.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.COMMAND_TYPE_MODE)
            {
                id = cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_NAME);
                mode = cmd.GetText(ENUM_FIELD_TYPES.COMMAND_FIELD_MODE);               
                return true;
            }
            return false;
        }

        /// <summary>
        /// Only the exact text "DCC" selects DCC mode, and any other value, including "dcc" or an
        /// empty string, writes manual. Returns false without writing when the command is not a
        /// mode command.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            if (cmdPcdmis.Type == OBTYPE.COMMAND_TYPE_MODE)
            {
                base.ToPcdmisCommand(ref cmdPcdmis);
                cmdPcdmis.ModalCommand.ManDCCMode = mode == "DCC" ? DCCMODE.DCCMODE_DCC : DCCMODE.DCCMODE_MAN;
                cmdPcdmis.PutText(id, ENUM_FIELD_TYPES.COMMAND_FIELD_NAME);
                return true;
            }
            return false;
        }

        /// <summary>
        /// The part program is stored before the new command is filled. The command is added first
        /// and then written through ToPcdmisCommand.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            PartProgram = partProgram;
            Command cmdPcdmis = partProgram.Commands.Add(OBTYPE.COMMAND_TYPE_MODE);
            ToPcdmisCommand(ref cmdPcdmis);
            return cmdPcdmis;
        }

        /// <summary>
        /// Stores the id map and then defers to the single-argument overload.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
        public override object Clone()
        {
            return new Mode(this);
        }

        /// <summary>
        /// Tests for equality only, ignoring case on both fields, and returns 0 or -1, never a
        /// positive value. For example, ids "M1" and "m1" with modes "DCC" and "dcc" give 0.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Mode)
            {
                Mode m = obj as Mode;
                if (string.Compare(id, m.ID, true) == 0
                && string.Compare(mode, m.mode, true) == 0)
                {
                    return 0;
                }
                else
                {
                    return -1;
                }
            }

            return -1;
        }
    }
}
