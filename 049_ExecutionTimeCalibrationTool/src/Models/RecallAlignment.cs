/*
 * Template element for a recall-alignment command, which refers either to an alignment inside the
 * program by ID or to an external file by name. Type selects which of the two is written back to
 * PC-DMIS, while reading fills all three fields. Both the default and the command constructor
 * start from an empty ID and file name with External type. A command of the wrong type therefore
 * leaves those defaults in place.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class RecallAlignment : Element
    {
        private string id = string.Empty;
        private string fileName = string.Empty;
        private AlignIntExtTypeEnum type = AlignIntExtTypeEnum.External;

        public override string ID { get => id; set => id = value; }
        public string FileName { get => fileName; set => fileName = value; }
        public AlignIntExtTypeEnum Type { get => type; set => type = value; }

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.RECALL_ALIGN };

        public RecallAlignment() {
            this.id = string.Empty;
            this.fileName = string.Empty;
            this.type = AlignIntExtTypeEnum.External;
        }

        public RecallAlignment(Command cmd) {
            this.id = string.Empty;
            this.fileName = string.Empty;
            this.type = AlignIntExtTypeEnum.External;

            this.fromPcdmisCommand(cmd);
        }

        public RecallAlignment(RecallAlignment recallAlign) {
            this.id = recallAlign.ID;
            this.fileName = recallAlign.FileName;
            this.type = recallAlign.Type;
        }

        public override bool fromPcdmisCommand(Command cmd) {
            if(cmd.Type != OBTYPE.RECALL_ALIGN) {
                return false;
            }

            // The INTERNAL_EXTERNAL field value is cast straight to AlignIntExtTypeEnum, and the
            // same int is written back in toPcdmisCommand, so the enum's numbering has to match
            // the command's toggle values.
            this.type = (AlignIntExtTypeEnum)cmd[ENUM_FIELD_TYPES.INTERNAL_EXTERNAL,0];
            this.id = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            this.fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd) {
            if(cmd.Type != OBTYPE.RECALL_ALIGN) {
                return false;
            }

            // Only one reference field is written: Internal writes ID, and any other type writes
            // FileName. Example: with Type External and FileName set, FILE_NAME is written and
            // REF_ID is left untouched.
            cmd.SetToggleString((int)this.type, ENUM_FIELD_TYPES.INTERNAL_EXTERNAL, 0);
            if(this.type == AlignIntExtTypeEnum.Internal) {
                cmd.PutText(this.id, ENUM_FIELD_TYPES.REF_ID, 0);
            } else {
                cmd.PutText(this.fileName, ENUM_FIELD_TYPES.FILE_NAME, 0);
            }

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram) {
            Command cmd = partProgram.Commands.Add(OBTYPE.RECALL_ALIGN, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Equality only, giving 0 or -1. ID and FileName must match ignoring case, so "A1" equals
        /// "a1", and Type must match too. Both names are compared even though only one of them is
        /// written to a command.
        /// </summary>
        public override int CompareTo(object obj) {
            if(obj is RecallAlignment) {
                var otherAlignment = obj as RecallAlignment;

                bool areEqual = (string.Compare(this.id, otherAlignment.ID, true) == 0 && string.Compare(this.fileName, otherAlignment.FileName, true) == 0);

                if(areEqual && this.type == otherAlignment.Type) {
                    return 0;
                } else {
                    return -1;
                }
            } else {
                return -1;
            }
        }

        public override object Clone() {
            return new RecallAlignment(this);
        }
    }
}
