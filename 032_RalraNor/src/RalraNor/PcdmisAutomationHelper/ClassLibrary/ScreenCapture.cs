/*
 * Represents a screen-capture (display metafile) command as a comment plus view type, scale and
 * quality toggles, copied to and from a PCDLRN.Command. CreateCommand adds a new command and
 * writes the four values into it. fromPcdmisCommand reads them back. Clone and CompareTo work over
 * the same four values.
 */
using PCDLRN;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ScreenCapture : Element
    {
        /// <summary>
        /// Has no initializer, so until it is set or read from a command it holds the enum's zero
        /// value.
        /// </summary>
        private CaptureViewType viewType;
        private CaptureViewScale viewScale = CaptureViewScale.TO_FIT;
        /// <summary>
        /// Public field that also backs QualityType, so callers can change it without going through
        /// the property.
        /// </summary>
        public CaptureViewQuality viewQuality = CaptureViewQuality.LOW;

        // Properties
        public string Comment { get; set; }
        public CaptureViewScale ViewScale { get => viewScale; set => viewScale = value; }
        public CaptureViewType ViewType { get => viewType; set => viewType = value; }
        public CaptureViewQuality QualityType { get => viewQuality; set => viewQuality = value; }
        public override List<OBTYPE> SupportedCommandTypes { get => new List<OBTYPE>() { OBTYPE.DISPLAY_METAFILE }; }

        /// <summary>
        /// Leaves Comment null and the view fields at their initial values.
        /// </summary>
        public ScreenCapture()
        {
        }

        /// <summary>
        /// If cmd is not a display-metafile command, fromPcdmisCommand returns false and this
        /// object keeps those defaults.
        /// </summary>
        public ScreenCapture(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public ScreenCapture(ScreenCapture input)
        {
            Comment = input.Comment;
            viewType = input.viewType;
            viewScale = input.viewScale;
            viewQuality = input.viewQuality;
        }

        public override object Clone()
        {
            return new ScreenCapture(this);
        }

        public override PCDLRN.Command CreateCommand(PartProgram partProgram)
        {
            // Add may return null, so the write below is guarded and null is passed back to the
            // caller.
            PCDLRN.Command r = partProgram.Commands.Add(OBTYPE.DISPLAY_METAFILE, true);
            // Add could fail, return null
            if (r != null)
            {
                toPcdmisCommand(ref r);
            }

            return r;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DISPLAY_METAFILE)
            {
                return false;
            }

            Comment = cmd.GetText(ENUM_FIELD_TYPES.COMMENT_FIELD);
            // Each toggle is cast directly to its enum, so the enum values must match the toggle
            // numbers of the command.
            viewType = (CaptureViewType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SCREEN_CAPTURE_TYPE);
            viewScale = (CaptureViewScale)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SCREEN_CAPTURE_SCALE);
            viewQuality = (CaptureViewQuality)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SCREEN_CAPTURE_QUALITY);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DISPLAY_METAFILE)
            {
                return false;
            }
            cmd.PutText(Comment, ENUM_FIELD_TYPES.COMMENT_FIELD);
            cmd.SetToggleString((int)viewType, ENUM_FIELD_TYPES.SCREEN_CAPTURE_TYPE);
            cmd.SetToggleString((int)viewScale, ENUM_FIELD_TYPES.SCREEN_CAPTURE_SCALE);
            cmd.SetToggleString((int)viewQuality, ENUM_FIELD_TYPES.SCREEN_CAPTURE_QUALITY);
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is ScreenCapture))
            {
                return -1;
            }
            ScreenCapture inputObj = obj as ScreenCapture;
            // String != compares by value and is case-sensitive. Any mismatch gives -1, and the
            // method never returns 1.
            if (Comment != inputObj.Comment || viewType != inputObj.viewType || viewScale != inputObj.viewScale || viewQuality != inputObj.viewQuality)
            {
                return -1;
            }
            return 0;
        }
    }
}
