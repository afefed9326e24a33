/*
 * Represents a PCDMIS comment command and converts it in both directions. The comment type decides
 * which extra settings apply. Operator and yes/no comments carry output, full-screen,
 * auto-continue and delay; input comments carry output and full-screen; documentation and readout
 * comments carry output only. Reading, writing and comparison all follow this grouping, so a
 * setting outside a type's group is never read, written or compared. Toggles map true to 2 and
 * false to 1.
 */
#region

using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

#endregion

namespace ExecutionTimeCalibrationTool.Models
{
    

    public class Comment : Element
    {
        #region Attributes

        /// <summary>
        /// New comments default to the yes/no type.
        /// </summary>
        private CommentTypesEnum commentType = CommentTypesEnum.PCD_COMMENT_YESNO;

        /// <summary>
        /// The ID override below uses this field instead of the one in Element, so the two IDs are
        /// separate values.
        /// </summary>
        private string id = "";

        public CommentTypesEnum CommentType
        {
            get => commentType;
            set => commentType = value;
        }

        #region Overrides of Element

        /// <summary>
        ///     Equal to ItemNumber in PCDMIS
        /// </summary>
        public override string ID
        {
            get => id;
            set => id = value;
        }

        #endregion

        private string commentExpr = "";

        public string CommentExpr
        {
            get => commentExpr;
            set => commentExpr = value;
        }

        private bool outputReport = false;

        public bool OutputReport
        {
            get => outputReport;
            set => outputReport = value;
        }

        private bool autoContinue = false;

        public bool AutoContinue
        {
            get => autoContinue;
            set => autoContinue = value;
        }

        private double delay = 0;

        public double Delay
        {
            get => delay;
            set => delay = value;
        }

        private bool fullScreen = false;

        public bool FullScreen
        {
            get => fullScreen;
            set => fullScreen = value;
        }

        private bool expressionField = false;

        public bool ExpressionField
        {
            get => expressionField;
            set => expressionField = value;
        }

        #endregion

        #region Implementations

        public Comment()
        {
        }

        /// <summary>
        /// The text goes through the CommentExpr property and the other values straight into
        /// fields. The defaults match the field initializers.
        /// </summary>
        public Comment(string inId, CommentTypesEnum inType, string inComment, bool inOutputReport = false,
            bool inAutoContinue = false, double inDelay = 0, bool inFullScreen = false, bool inExpressionField = false)
        {
            id = inId;
            commentType = inType;
            CommentExpr = inComment;
            outputReport = inOutputReport;
            autoContinue = inAutoContinue;
            delay = inDelay;
            this.fullScreen = inFullScreen;
            this.expressionField = inExpressionField;
        }

        public Comment(Command cmd)
        {
            // The result is ignored, so a command of another type leaves the field defaults.
            fromPcdmisCommand(cmd);
        }

        public Comment(Comment cmtObj)
        {
            id = cmtObj.ID;
            commentType = cmtObj.CommentType;
            commentExpr = cmtObj.CommentExpr;
            outputReport = cmtObj.OutputReport;
            autoContinue = cmtObj.AutoContinue;
            delay = cmtObj.Delay;
            fullScreen = cmtObj.FullScreen;
            expressionField = cmtObj.ExpressionField;
        }

        #region Overrides of Element

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> {OBTYPE.SET_COMMENT};

        #endregion

        #region Implementation of IPCDCommandConvertable

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.SET_COMMENT)
            {
                id = cmd.GetText(ENUM_FIELD_TYPES.ID);
                commentType = (CommentTypesEnum) cmd[ENUM_FIELD_TYPES.COMMENT_TYPE];
                commentExpr = cmd.GetText(ENUM_FIELD_TYPES.COMMENT_FIELD, 1);

                // Settings outside the type's group keep whatever values they had before this
                // read.
                if (commentType == CommentTypesEnum.PCD_COMMENT_OPER || commentType == CommentTypesEnum.PCD_COMMENT_YESNO) //Type1 and Type3
                {
                    outputReport = cmd[ENUM_FIELD_TYPES.OUTPUT_TYPE] == 2;
                    this.fullScreen = cmd[ENUM_FIELD_TYPES.DISPLAY_TYPE] == 2;
                    // Auto-continue is true only for the exact text YES.
                    autoContinue = cmd.GetText(ENUM_FIELD_TYPES.TIME_ARG) == "YES";
                    // If parsing fails, TryParse sets delay to 0.
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.T_VALUE), out this.delay);
                }
                else if (commentType == CommentTypesEnum.PCD_COMMENT_INPUT) //Type2
                {
                    outputReport = cmd[ENUM_FIELD_TYPES.OUTPUT_TYPE] == 2;
                    this.fullScreen = cmd[ENUM_FIELD_TYPES.DISPLAY_TYPE] == 2;
                }
                else if (commentType == CommentTypesEnum.PCD_COMMENT_DOCUMENTATION ||
                         commentType == CommentTypesEnum.PCD_COMMENT_READOUT) //Type4 and Type5
                {
                    outputReport = cmd[ENUM_FIELD_TYPES.OUTPUT_TYPE] == 2;
                }

                return true;
            }

            return false;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (cmdPcdmis.Type == OBTYPE.SET_COMMENT)
            {
                cmdPcdmis.PutText(id, ENUM_FIELD_TYPES.ID);
                cmdPcdmis.SetToggleString((int) commentType, ENUM_FIELD_TYPES.COMMENT_TYPE);
                cmdPcdmis.PutText(commentExpr, ENUM_FIELD_TYPES.COMMENT_FIELD, 1);

                if (commentType == CommentTypesEnum.PCD_COMMENT_OPER || commentType == CommentTypesEnum.PCD_COMMENT_YESNO) //Type1 and Type3
                {
                    cmdPcdmis.SetToggleString(outputReport ? 2 : 1, ENUM_FIELD_TYPES.OUTPUT_TYPE);
                    cmdPcdmis.SetToggleString(fullScreen ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_TYPE);
                    cmdPcdmis.PutText(autoContinue ? "YES" : "NO", ENUM_FIELD_TYPES.TIME_ARG);
                    // Delay is written with double.ToString, so it uses the current culture's
                    // number format.
                    cmdPcdmis.PutText(delay.ToString(), ENUM_FIELD_TYPES.T_VALUE);
                }
                else if (commentType == CommentTypesEnum.PCD_COMMENT_INPUT) //Type2
                {
                    cmdPcdmis.SetToggleString(outputReport ? 2 : 1, ENUM_FIELD_TYPES.OUTPUT_TYPE);
                    cmdPcdmis.SetToggleString(fullScreen ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_TYPE);
                }
                else if (commentType == CommentTypesEnum.PCD_COMMENT_DOCUMENTATION ||
                         commentType == CommentTypesEnum.PCD_COMMENT_READOUT) //Type4 and Type5
                {
                    cmdPcdmis.SetToggleString(outputReport ? 2 : 1, ENUM_FIELD_TYPES.OUTPUT_TYPE);
                }

                return true;
            }

            return false;
        }

        #endregion

        #region Implementation of IPCDCommandCreatable

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command ptd = partProgram.Commands.Add(OBTYPE.SET_COMMENT, true);
            // The boolean result of the write is not checked before the command is returned.
            toPcdmisCommand(ref ptd);
            return ptd;
        }

        #endregion

        #region Implementation of ICloneable

        public override object Clone()
        {
            return new Comment(this);
        }

        #endregion

        #region Implementation of IComparable

        public override int CompareTo(object obj)
        {
            if (obj is Comment)
            {
                var inputComment = obj as Comment;
                // ID and text compare case-insensitively, and the type must match exactly. After
                // that, only the type's own settings are compared, so two documentation comments
                // that differ only in delay are equal.
                if (String.Compare(ID, inputComment.ID, true) != 0 ||
                    !this.commentType.Equals(inputComment.CommentType) ||
                    String.Compare(commentExpr, inputComment.CommentExpr, true) != 0)
                    return -1;
                else
                {
                    // Delay is compared with exact double equality. A type outside the three
                    // groups needs only ID, type and text to match.
                    if (this.commentType == CommentTypesEnum.PCD_COMMENT_OPER ||
                        this.commentType == CommentTypesEnum.PCD_COMMENT_YESNO)
                    {
                        if ((this.autoContinue == inputComment.AutoContinue) &&
                            (this.fullScreen == inputComment.FullScreen) &&
                            (this.outputReport == inputComment.OutputReport) && (this.delay == inputComment.Delay))
                        {
                            return 0;
                        }
                    }
                    else if (this.commentType == CommentTypesEnum.PCD_COMMENT_INPUT)
                    {
                        if ((this.fullScreen == inputComment.FullScreen) &&
                            (this.outputReport == inputComment.OutputReport))
                        {
                            return 0;
                        }
                    }
                    else if ((this.commentType == CommentTypesEnum.PCD_COMMENT_DOCUMENTATION) ||
                             (this.commentType == CommentTypesEnum.PCD_COMMENT_READOUT))
                    {
                        if (this.outputReport == inputComment.OutputReport)
                        {
                            return 0;
                        }
                    }
                    else
                        return 0;
                }
            }

            // Reached for an argument that is not a Comment and for any mismatch in the type's
            // settings.
            return -1;
        }

        #endregion

        #endregion
    }
}
