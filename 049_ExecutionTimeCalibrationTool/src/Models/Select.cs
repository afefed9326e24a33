/*
 * Models a SELECT command in a PCDLRN part program as a ControlPairsBase in ESELECT mode, plus a
 * condition expression. Reading and writing pass through the base class first and then handle the
 * SRC_EXPR field. CreateCommand adds a SELECT_COMMAND and fills it. CompareTo requires both the
 * base comparison and the expression to match.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class Select : ControlPairsBase, IContainCondition
    {
        private string expression;
        public string Expression
        {
            get { return expression; }
            set { expression = value; }
        }


        public Select()
        {
            // The command constructor runs this first; base.fromPcdmisCommand changes the mode only
            // for a GOTO or IF_GOTO command.
            this.ModeType = Modes.ESELECT;
            this.expression = string.Empty;
        }

        public Select(Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// This copy constructor does not run the parameterless constructor, so ModeType is
        /// whatever base(input) leaves it as.
        /// </summary>
        public Select(Select input)
           : base(input)
        {
            this.expression = input.Expression;
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>()
                {
                    OBTYPE.SELECT_COMMAND,
                };

            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.SELECT_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }


        public override bool fromPcdmisCommand(Command cmd)
        {
            // The base accepts the command type first (a GOTO or IF_GOTO command also sets
            // ModeType), then the mode is checked.
            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }
            // A command the base accepted but that leaves a mode other than ESELECT is rejected,
            // and expression keeps its old value.
            if (this.ModeType != Modes.ESELECT)
            {
                return false;
            }
            this.expression = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // The mode is checked before anything is written, so an object in another mode leaves
            // cmd untouched.
            if (this.ModeType != Modes.ESELECT)
            {
                return false;
            }
            if (!base.toPcdmisCommand(ref cmd))
            {
                return false;
            }
            // The expression is written as plain text with PutText.
            cmd.PutText(this.expression, ENUM_FIELD_TYPES.SRC_EXPR, 0);

            return true;
        }

        public override object Clone()
        {
            return new Select(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is Select))
            {
                return -1;
            }
            Select value = obj as Select;
            // The expression match ignores case, so "A=1" and "a=1" count as equal; a base
            // mismatch or a non-Select argument gives -1.
            return base.CompareTo(obj) == 0 && string.Compare(this.expression, value.Expression, true) == 0
                ? 0
                : -1;
        }


    }
}
