/*
 * Template element for a save-alignment command that stores an alignment ID, a target file name
 * and a save mode. It copies these between the object and a PC-DMIS command in both directions. It
 * can also add a new SAVE_ALIGN command to a part program, filling it right after creation. The
 * defaults are an empty ID and file name with mode Both.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class SaveAlignment : Element
    {
        private string id = string.Empty;
        private string fileName = string.Empty;
        private AlignSaveModeEnum mode = AlignSaveModeEnum.Both;

        public override string ID { get => id; set => id = value; }
        public string FileName { get => fileName; set => fileName = value; }
        public AlignSaveModeEnum Mode { get => mode; set => mode = value; }

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.SAVE_ALIGN };
        
        public SaveAlignment() {
            this.id = string.Empty;
            this.fileName = string.Empty;
            this.mode = AlignSaveModeEnum.Both;
        }

        public SaveAlignment(Command cmd) {
            this.id = string.Empty;
            this.fileName = string.Empty;
            this.mode = AlignSaveModeEnum.Both;

            this.fromPcdmisCommand(cmd);
        }

        public SaveAlignment(SaveAlignment saveAlign) {
            this.id = saveAlign.ID;
            this.fileName = saveAlign.FileName;
            this.mode = saveAlign.Mode;
        }

        public override bool fromPcdmisCommand(Command cmd) {
            if(cmd.Type != OBTYPE.SAVE_ALIGN) {
                return false;
            }

            this.id = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            this.fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
            // The SAVE_ALIGN_CAD_TO_PARTS field is cast directly to AlignSaveModeEnum, and
            // toPcdmisCommand writes the same int back through SetToggleString. The enum values
            // therefore have to line up with the command's toggle positions.
            this.mode = (AlignSaveModeEnum)cmd[ENUM_FIELD_TYPES.SAVE_ALIGN_CAD_TO_PARTS, 0];

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd) {
            if(cmd.Type != OBTYPE.SAVE_ALIGN) {
                return false;
            }

            // Unlike RecallAlignment, all three fields are written whatever the mode is.
            cmd.PutText(this.fileName, ENUM_FIELD_TYPES.FILE_NAME, 0);
            cmd.PutText(this.id, ENUM_FIELD_TYPES.REF_ID, 0);
            cmd.SetToggleString((int)this.mode, ENUM_FIELD_TYPES.SAVE_ALIGN_CAD_TO_PARTS, 0);

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram) {
            Command cmd = partProgram.Commands.Add(OBTYPE.SAVE_ALIGN, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Returns 0 only when ID and FileName match case-insensitively and Mode is equal. A
        /// different mode, a different name or a non-SaveAlignment argument gives -1, and 1 is
        /// never returned.
        /// </summary>
        public override int CompareTo(object obj) {
            if(obj is SaveAlignment) {
                var otherAlignment = obj as SaveAlignment;

                bool areEqual = (string.Compare(this.id, otherAlignment.ID, true) == 0 && string.Compare(this.fileName, otherAlignment.FileName, true) == 0);

                if(areEqual && this.mode == otherAlignment.Mode) {
                    return 0;
                } else {
                    return -1;
                }
            } else {
                return -1;
            }
        }

        public override object Clone() {
            return new SaveAlignment(this);
        }
    }
}
