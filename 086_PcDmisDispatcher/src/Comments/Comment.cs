// Comment of this library (missing from the files shipped), modelled on RalraNor.PcdmisAutomationHelper.ClassLibrary's,
// in this library's vocabulary (FromPcdmisCommand/ToPcdmisCommand).
using PcDmisDispatcher.Features;
using System;
using System.Collections.Generic;

namespace PcDmisDispatcher.Comments
{
    /// <summary>
    /// Holds the settings of one PC-DMIS comment command (SET_COMMENT) and moves them between the
    /// object and a live command. FromPcdmisCommand reads the ID, type and text, then only the
    /// extra fields that the comment type uses. ToPcdmisCommand writes the same fields back, using
    /// the same per-type branches and the same field indices. CreateCommand adds a new SET_COMMENT
    /// to a part program and fills it through ToPcdmisCommand. Clone goes through the copy
    /// constructor, and CompareTo compares only the fields that belong to the comment type.
    /// </summary>
    public class Comment : Element
    {
        public CommentTypesEnum CommentType
        {
            get { return commentType; }
            set { commentType = value; }
        }

        public override string ID
        {
            get { return id; }
            set { id = value; }
        }

        public string CommentExpr
        {
            get { return commentExpr;  }
            set { commentExpr = value; }
        }

        public bool OutputReport
        {
            get { return outputReport; }
            set { outputReport = value; }
        }

        public bool AutoContinue
        {
            get { return autoContinue; }
            set { autoContinue = value; }
        }

        public double Delay
        {
            get { return delay; }
            set { delay = value; }
        }

        public bool FullScreen
        {
            get { return fullScreen; }
            set { fullScreen = value; }
        }

        public bool ExpressionField
        {
            get { return expressionField; }
            set { expressionField = value; }
        }

        /// <summary>
        /// The defaults give a yes/no comment with empty ID and text, no report output, no
        /// auto-continue, zero delay and full screen off. Reading a command replaces only the
        /// fields its type uses, so the fields it skips keep their earlier values.
        /// </summary>
        private CommentTypesEnum commentType = CommentTypesEnum.PCD_COMMENT_YESNO;
        private string id = "";
        private string commentExpr = "";
        private bool outputReport = false;
        private bool autoContinue = false;
        private double delay = 0;
        private bool fullScreen = false;
        private bool expressionField = false;

        public Comment() : base()
        {
        }

        public Comment(string inId, CommentTypesEnum inType, string inComment,
            bool inOutputReport = false, bool inAutoContinue = false,
            double inDelay = 0, bool inFullScreen = false, bool inExpressionField = false)
        {
            id = inId;
            commentType = inType;
            CommentExpr = inComment;
            outputReport = inOutputReport;
            autoContinue = inAutoContinue;
            delay = inDelay;
            fullScreen = inFullScreen;
            expressionField = inExpressionField;
        }

        public Comment(PCDLRN.Command cmd)
        {
            // The return value is ignored, so a command that is not SET_COMMENT leaves every field
            // at its default.
            FromPcdmisCommand(cmd);
        }

        public Comment(Comment cmtObj)
        {
            // All eight fields are copied, so Clone gives a separate Comment that matches the
            // source field by field.
            id = cmtObj.ID;
            commentType = cmtObj.CommentType;
            commentExpr = cmtObj.CommentExpr;
            outputReport = cmtObj.OutputReport;
            autoContinue = cmtObj.AutoContinue;
            delay = cmtObj.Delay;
            fullScreen = cmtObj.FullScreen;
            expressionField = cmtObj.ExpressionField;
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.SET_COMMENT }; }
        }

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type == PCDLRN.OBTYPE.SET_COMMENT)
            {
                // ID and type are read for every comment type. The cast assumes the COMMENT_TYPE
                // toggle value follows the enum's numbering, since ToPcdmisCommand writes
                // (int)commentType back to the same field.
                id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
                commentType = (CommentTypesEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.COMMENT_TYPE, 0);
                // The text is read at index 1 while the other fields use index 0; ToPcdmisCommand
                // writes it at index 1 too, so the two stay paired.
                commentExpr = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.COMMENT_FIELD, 1);
                // Operator and yes/no comments carry all four extra settings, input comments carry
                // output and display, and documentation and readout comments carry output only;
                // any other type reads none of them.
                if (commentType == CommentTypesEnum.PCD_COMMENT_OPER || commentType == CommentTypesEnum.PCD_COMMENT_YESNO)
                {
                    // Toggle value 2 means on and any other value means off; ToPcdmisCommand
                    // writes 1 for off.
                    outputReport = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0) == 2) ? true : false;
                    fullScreen = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DISPLAY_TYPE, 0) == 2) ? true : false;
                    // Only the exact text YES turns auto-continue on; NO, an empty string or any
                    // other spelling gives false.
                    autoContinue = (cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TIME_ARG, 0) == "YES") ? true : false;
                    // If the text does not parse, TryParse sets delay to 0. Parsing uses the
                    // current culture, as delay.ToString() does when writing, so a value such as
                    // 1.5 round-trips under the same culture settings.
                    double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.T_VALUE, 0), out delay);
                }
                else if (commentType == CommentTypesEnum.PCD_COMMENT_INPUT)
                {
                    outputReport = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0) == 2) ? true : false;
                    fullScreen = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DISPLAY_TYPE, 0) == 2) ? true : false;
                } 
                else if (commentType == CommentTypesEnum.PCD_COMMENT_DOCUMENTATION || commentType == CommentTypesEnum.PCD_COMMENT_READOUT)
                {
                    outputReport = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0) == 2) ? true : false;
                }
                // Returns true for any SET_COMMENT, whatever its comment type, even when no branch
                // matched.
                return true;
            }
            return false;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // A command of any other type is left untouched and false is returned.
            if (cmdPcdmis.Type == PCDLRN.OBTYPE.SET_COMMENT)
            {
                cmdPcdmis.PutText(id, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
                cmdPcdmis.SetToggleString((int)commentType, PCDLRN.ENUM_FIELD_TYPES.COMMENT_TYPE, 0);
                cmdPcdmis.PutText(commentExpr, PCDLRN.ENUM_FIELD_TYPES.COMMENT_FIELD, 1);
                if (commentType == CommentTypesEnum.PCD_COMMENT_OPER || commentType == CommentTypesEnum.PCD_COMMENT_YESNO)
                {
                    // Booleans become toggle value 2 for on and 1 for off, which FromPcdmisCommand
                    // reads back as true for 2 and false otherwise.
                    cmdPcdmis.SetToggleString((outputReport) ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
                    cmdPcdmis.SetToggleString((fullScreen) ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_TYPE, 0);
                    cmdPcdmis.PutText((autoContinue) ? "YES" : "NO", PCDLRN.ENUM_FIELD_TYPES.TIME_ARG, 0);
                    cmdPcdmis.PutText(delay.ToString(), PCDLRN.ENUM_FIELD_TYPES.T_VALUE, 0);
                }
                else if (commentType == CommentTypesEnum.PCD_COMMENT_INPUT)
                {
                    cmdPcdmis.SetToggleString((outputReport) ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
                    cmdPcdmis.SetToggleString((fullScreen) ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_TYPE, 0);
                }
                else if (commentType == CommentTypesEnum.PCD_COMMENT_DOCUMENTATION || commentType == CommentTypesEnum.PCD_COMMENT_READOUT)
                {
                    cmdPcdmis.SetToggleString((outputReport) ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
                }
                return true;
            }
            return false;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The command is added to the program before it is filled, and the result of
            // ToPcdmisCommand is not checked, so the returned command is already part of
            // partProgram either way.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.SET_COMMENT, true);
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new Comment(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is Comment)
            {
                Comment cmtCmp = obj as Comment;
                // A difference in ID, type or text gives -1 at once. ID and text are compared
                // ignoring case, so ABC and abc count as equal.
                if (string.Compare(id, cmtCmp.ID, true) != 0 || commentType != cmtCmp.CommentType ||
                    string.Compare(commentExpr, cmtCmp.CommentExpr, true) != 0)
                {
                    return -1;
                }
                else
                {
                    // Past those three, only the fields the type uses are compared, matching the
                    // branches in FromPcdmisCommand. Delay is compared with ==, so 1.5 and
                    // 1.50000001 differ.
                    if (commentType == CommentTypesEnum.PCD_COMMENT_OPER || commentType == CommentTypesEnum.PCD_COMMENT_YESNO)
                    {
                        if (autoContinue == cmtCmp.AutoContinue &&
                            fullScreen == cmtCmp.FullScreen && outputReport == cmtCmp.OutputReport &&
                            delay == cmtCmp.Delay)
                        {
                            return 0;
                        }
                    }
                    else if (commentType == CommentTypesEnum.PCD_COMMENT_INPUT)
                    {
                        if (fullScreen == cmtCmp.FullScreen && outputReport == cmtCmp.OutputReport)
                        {
                            return 0;
                        }
                    }
                    else if (commentType == CommentTypesEnum.PCD_COMMENT_DOCUMENTATION ||
                             commentType == CommentTypesEnum.PCD_COMMENT_READOUT)
                    {
                        if (outputReport == cmtCmp.OutputReport)
                        {
                            return 0;
                        }
                    }
                    else
                    {
                        // A comment type with no extra fields is equal on ID, type and text alone.
                        return 0;
                    }
                }
            }
            // Reached for a non-Comment or a differing field. The method never returns a positive
            // value, so it only tells equal from not equal and gives no ordering.
            return -1;
        }
    }
}
