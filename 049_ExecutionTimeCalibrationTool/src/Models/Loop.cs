/*
 * Models a loop-start command: its DEST_EXPR text kept as the id, a show-ids flag, start, end and
 * skip counts, and X, Y, Z and angle offsets, all copied to and from a LOOP_START PCDLRN command.
 * When StartNumberExpr or EndNumberExpr is set, that bound is written as an expression instead of
 * a number; reading a command never fills these two expressions. Clone and CompareTo use only the
 * id.
 */
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    /// <summary>
    /// 循环
    /// </summary>
    public class Loop : Element
    {
        /// <summary>
        /// Backed by the private id field, which fromPcdmisCommand fills from the DEST_EXPR field.
        /// </summary>
        public override string ID
        {
            get{ return this.id;}
            set{ this.id = value;}
        }

        public bool ShowIds { get; set; }

        public int StartNumber { get; set; }

        public string StartNumberExpr { get; set; }

        public int EndNumber { get; set; }

        public string EndNumberExpr { get; set; }

        public int SkipNumber { get; set; }

        public double XOffset { get; set; }

        public double YOffset { get; set; }

        public double ZOffset { get; set; }

        public double AngleOffset { get; set; }


        /// <summary>
        /// Builds a new one-item list on every get, so callers can change the returned list without
        /// affecting this class.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>{
                    PCDLRN.OBTYPE.LOOP_START
                };
            }
        }

        private string id = string.Empty;



        public Loop() : base()
        {
            this.initializeData();
        }

        public Loop(PCDLRN.Command cmd) : base()
        {
            this.initializeData();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies only the id. Every other property of the copy keeps its default: false, 0 or
        /// null.
        /// </summary>
        public Loop(Loop group) : base()
        {
            this.id = group.ID;
        }

        private void initializeData()
        {
            id = string.Empty;
        }

        /// <summary>
        /// Returns false without changing any field when the command is not LOOP_START.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.LOOP_START)
            {
                return false;
            }
            this.id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DEST_EXPR, 0);
            // True only when the text is exactly "YES", compared case-sensitively. toPcdmisCommand
            // writes it back as toggle 2 for true and 1 for false.
            this.ShowIds = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 0)== "YES";
            // Convert.ToInt32 gives 0 for null text and throws FormatException for text that is
            // not an integer. An exception part-way through leaves the fields read before it
            // already set.
            this.StartNumber = Convert.ToInt32(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.START_NUM, 0));
            this.EndNumber = Convert.ToInt32(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.END_NUM, 0));
            // SkipNumber is read here and written back in toPcdmisCommand.
            this.SkipNumber = Convert.ToInt32(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM, 0));
            this.XOffset = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.X_OFFSET, 0));
            this.YOffset = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.Y_OFFSET, 0));
            this.ZOffset = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.Z_OFFSET, 0));
            this.AngleOffset = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0));
            return true;

        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.LOOP_START)
            {
                return false;
            }
            cmd.PutText(this.id, PCDLRN.ENUM_FIELD_TYPES.DEST_EXPR, 0);
            cmd.SetToggleString(this.ShowIds?2:1, PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 0);
            // A non-empty expression takes precedence over the number. For example, with
            // StartNumberExpr null and StartNumber 3, the text "3" is written.
            if (!string.IsNullOrEmpty(StartNumberExpr))
            {
                cmd.SetExpression(StartNumberExpr, PCDLRN.ENUM_FIELD_TYPES.START_NUM, 0);
            }
            else
            {
                cmd.PutText(this.StartNumber.ToString(), PCDLRN.ENUM_FIELD_TYPES.START_NUM, 0);
            }
            if (!string.IsNullOrEmpty(EndNumberExpr))
            {
                cmd.SetExpression(EndNumberExpr, PCDLRN.ENUM_FIELD_TYPES.END_NUM, 0);
            }
            else
            {
                cmd.PutText(this.EndNumber.ToString(), PCDLRN.ENUM_FIELD_TYPES.END_NUM, 0);
            }
            cmd.PutText(this.SkipNumber.ToString(), PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM, 0);
            cmd.PutText(this.XOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.X_OFFSET, 0);
            cmd.PutText(this.YOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.Y_OFFSET, 0);
            cmd.PutText(this.ZOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.Z_OFFSET, 0);
            cmd.PutText(this.AngleOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0);
            return true;
        }
       
        /// <summary>
        /// The command is added as LOOP_START, so toPcdmisCommand always passes its type check
        /// here.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.LOOP_START, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new Loop(this);
        }

        /// <summary>
        /// Returns 0 when the ids match ignoring case, so "LOOP1" and "loop1" are equal; no other
        /// property is compared. Every other case gives -1, never a positive value.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Loop)
            {
                Loop group = obj as Loop;
                if (string.Compare(this.id, group.ID, true) == 0)
                    return 0;
            }
            return -1;
        }
    }
}
