/*
 * Models a translate alignment step that moves the origin along one axis to a named feature,
 * converting to and from a PCDLRN TRANS_ALIGN command. CreateCommand adds that command to a part
 * program and fills it via toPcdmisCommand. Both conversion methods return false without touching
 * anything when given a command of another type.
 */
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class AlignByTranslate : AlignAction
    {
        private NormalAxisType axisTranslatedAlong = NormalAxisType.ZAXIS;
        /// <summary>
        /// Starts as an empty string rather than null, so the ToUpper call in toPcdmisCommand works
        /// on a default-constructed instance.
        /// </summary>
        private string featureTranslatedTo = String.Empty;
        public NormalAxisType AxisTranslatedAlong
        {
            get { return axisTranslatedAlong;}
            set { axisTranslatedAlong = value;}
        }

        public string FeatureTranslatedTo
        {
            get { return featureTranslatedTo; }
            set { featureTranslatedTo = value;}
        }

        public AlignByTranslate()
        {
            this.axisTranslatedAlong = NormalAxisType.ZAXIS;
            this.featureTranslatedTo = String.Empty;
        }
        public AlignByTranslate(NormalAxisType axisTranslatedAlong, string featureID)
        {
            this.axisTranslatedAlong = axisTranslatedAlong;
            this.featureTranslatedTo = featureID;
        }
        public AlignByTranslate(AlignByTranslate translateAlign)
        {
            this.axisTranslatedAlong = translateAlign.AxisTranslatedAlong;
            this.featureTranslatedTo = translateAlign.FeatureTranslatedTo;
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.TRANS_ALIGN)
                return false;
            // The AXIS field is read as a number and cast straight to NormalAxisType, so the enum
            // values must match the command's toggle numbering, which toPcdmisCommand writes back
            // with SetToggleString.
            this.axisTranslatedAlong = (NormalAxisType)cmd[PCDLRN.ENUM_FIELD_TYPES.AXIS, 0];
            this.featureTranslatedTo = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.TRANS_ALIGN)
                return false;
            cmd.SetToggleString((int)this.axisTranslatedAlong, PCDLRN.ENUM_FIELD_TYPES.AXIS, 0);
            // The feature ID is upper-cased on write. CompareTo also ignores case, so a mixed-case
            // ID still matches its written form.
            cmd.PutText(this.featureTranslatedTo.ToUpper(), PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            return true;
        }
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command command = partProgram.Commands.Add(PCDLRN.OBTYPE.TRANS_ALIGN, true);
            this.toPcdmisCommand(ref command);
            return command;
        }
        public override object Clone()
        {
            return new AlignByTranslate(this);
        }
        /// <summary>
        /// Returns 0 only for another AlignByTranslate with the same axis and a feature ID that is
        /// equal ignoring case; otherwise it returns -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if ((obj is AlignByTranslate))
            {
                AlignByTranslate align = obj as AlignByTranslate;
                if (axisTranslatedAlong == align.AxisTranslatedAlong)
                {
                    if(String.Compare(this.featureTranslatedTo, align.FeatureTranslatedTo, true) == 0)
                        return 0;
                }
                return -1;
            }
            return -1;
        }
    }
}
