/*
 * Mirrors an assignment command of the PCDLRN part program as two strings: the destination
 * variable and the source expression. fromPcdmisCommand copies both strings out of an ASSIGNMENT
 * command, and toPcdmisCommand writes them back. CreateCommand adds a new ASSIGNMENT command to a
 * part program and fills it through toPcdmisCommand. Clone and CompareTo work only on these two
 * strings.
 */
using ExecutionTimeCalibrationTool.Constants;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    // ASSIGNMENT
    public class Assign : Element
    {
        private String destVar = "";
        public String DestVar
        {
            get { return destVar; }
            set { destVar = value; }
        }

        private String expression = "";
        public String Expression
        {
            get { return expression; }
            set { expression = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>()
                {
                    OBTYPE.ASSIGNMENT,
                };
            }
        }

        public Assign() : base() { }


        public Assign(String inDestVar, String inExpression)
        {
            this.destVar = inDestVar;
            this.expression = inExpression;
        }

        public Assign(Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public Assign(Assign asgnObj) : base()
        {
            this.destVar = asgnObj.DestVar;
            this.expression = asgnObj.Expression;
        }

        /// <summary>
        /// Returns false and leaves both fields unchanged when the command is not an ASSIGNMENT;
        /// only slot 0 of each field is read.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.ASSIGNMENT)
            {
                this.destVar = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
                this.expression = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
                return true;
            }
            return false;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type == OBTYPE.ASSIGNMENT)
            {
                cmd.PutText(this.destVar, ENUM_FIELD_TYPES.DEST_EXPR, 0);
                // The source goes in through SetExpression, while the destination is written as
                // plain text with PutText.
                cmd.SetExpression(this.expression, ENUM_FIELD_TYPES.SRC_EXPR, 0);
                return true;
            }
            return false;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.ASSIGNMENT, true);
            // If Add returns null, nothing is written and null is passed back to the caller.
            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
            }
            return cmd;
        }


        public override object Clone()
        {
            return new Assign(this);
        }


        /// <summary>
        /// Gives 0 only when both strings match ignoring case, as with "V1" and "v1" under the same
        /// expression. Every other case gives -1, including a non-Assign or null argument, so this
        /// is an equality test, not an ordering.
        /// </summary>
        public override int CompareTo(object obj)
        {

            if (obj is Assign)
            {
                Assign value = obj as Assign;
                if (string.Compare(destVar, value.DestVar, true) == 0 &&
                   string.Compare(expression, value.Expression, true) == 0)
                {
                    return 0;
                }
            }
            return -1;

        }
    }
}
