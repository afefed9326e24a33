using System;

using PCDLRN;



namespace   RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    
    /// <summary>
    /// A Single-feature rotation alignment command, <c>ROTATE_ALIGN</c>.
    /// </summary>
    public class AlignByRotate : AlignAction
    {
        private AxisType axisRotatedAbout = AxisType.ZPLUS;

        /// <summary>
        /// The axis that is rotated about.
        /// </summary>
        public AxisType AxisRotatedAbout
        {
            get { return axisRotatedAbout; }
            set { axisRotatedAbout = value; }
        }


        private AxisType axisRotated = AxisType.XPLUS;

        /// <summary>
        /// The axis that is rotated.
        /// </summary>
        public AxisType AxisRotated
        {
            get { return axisRotated; }
            set { axisRotated = value; }
        }
        

        private string featureRotatedTo = string.Empty;

        /// <summary>
        /// The feature which is rotated to.
        /// </summary>
        public string FeatureRotatedTo
        {
            get { return featureRotatedTo; }
            set { featureRotatedTo = value; }
        }

        
        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByRotate"/> class.
        /// </summary>
        public AlignByRotate()
        {
            axisRotatedAbout = AxisType.ZPLUS;
            axisRotated = AxisType.XPLUS;
            featureRotatedTo = string.Empty;
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByRotate"/> class.
        /// </summary>
        /// <param name="axis">The axis to be rotated.</param>
        /// <param name="axisRotatedAbout">The axis that is rotated about.</param>
        /// <param name="featureID">The feature to rotate to.</param>
        public AlignByRotate(AxisType axis, AxisType axisRotatedAbout, string featureID)
        {
            this.axisRotated = axis;
            this.axisRotatedAbout = axisRotatedAbout;
            this.featureRotatedTo = featureID;
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByRotate"/> class.
        /// </summary>
        /// <param name="rotateAlign">An instance of <see cref="AlignByRotate"/>.</param>
        public AlignByRotate(AlignByRotate rotateAlign)
        {
            axisRotatedAbout = rotateAlign.AxisRotatedAbout;
            axisRotated = rotateAlign.AxisRotated;
            featureRotatedTo = rotateAlign.FeatureRotatedTo;
        }


        /// <inheritdoc/> 
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.ROTATE_ALIGN)
                return false;

            // Toggle 1 holds the rotated axis and toggle 2 the axis rotated about, the same order
            // used by toPcdmisCommand.
            axisRotated = (AxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 1);
            axisRotatedAbout = (AxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 2);
            // The feature ID is at index 0, unlike the two-feature rotation, which uses indexes 1
            // and 2.
            featureRotatedTo = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);

            return true;
        }


        /// <inheritdoc/>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.ROTATE_ALIGN)
                return false;

            cmd.SetToggleString((int)axisRotated, ENUM_FIELD_TYPES.AXIS, 1);
            cmd.SetToggleString((int)axisRotatedAbout, ENUM_FIELD_TYPES.AXIS, 2);
            // The ID is written in upper case, so a round trip can change its case. CompareTo
            // ignores case, so the two still match.
            cmd.PutText(featureRotatedTo.ToUpper(), ENUM_FIELD_TYPES.REF_ID, 0);

            return true;
        }

        /// <inheritdoc/>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdRotateAlign = partProgram.Commands.Add(OBTYPE.ROTATE_ALIGN, isActive: true);
            toPcdmisCommand(ref cmdRotateAlign);

            return cmdRotateAlign;
        }


        /// <inheritdoc/>
        public override object Clone()
        {
            return new AlignByRotate(this);
        }


        /// <inheritdoc/>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByRotate == true)
            {
                AlignByRotate rotateAlign = (AlignByRotate)obj;
                // Returns 0 only when both axes and the ID match, ignoring case in the ID, and -1
                // otherwise.
                if (axisRotated == rotateAlign.AxisRotated && 
                    axisRotatedAbout == rotateAlign.AxisRotatedAbout &&
                    String.Compare(featureRotatedTo, rotateAlign.FeatureRotatedTo, true) == 0)
                {
                    return 0;
                }

                return -1;
            }

            return -1;
        }
    }
}
