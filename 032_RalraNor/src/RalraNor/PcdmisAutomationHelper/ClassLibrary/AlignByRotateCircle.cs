using System;

using PCDLRN;



namespace   RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    
    /// <summary>
    /// A two-feature rotation alignment command, <c>ROTATE_CIRCLE_ALIGN</c>.
    /// </summary>
    public class AlignByRotateCircle : AlignAction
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


        private string feature1 = string.Empty;

        /// <summary>
        /// The first feature used for rotation.
        /// </summary>
        public string Feature1
        {
            get { return feature1; }
            set { feature1 = value; }
        }


        private string feature2 = string.Empty;

        /// <summary>
        /// The second feature used for rotation.
        /// </summary>
        public string Feature2
        {
            get { return feature2; }
            set { feature2 = value; }
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByRotateCircle"/> class.
        /// </summary>
        public AlignByRotateCircle()
        {
            axisRotatedAbout = AxisType.ZPLUS;
            axisRotated = AxisType.XPLUS;
            feature1 = string.Empty;
            feature2 = string.Empty;
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByRotateCircle"/> class.
        /// </summary>
        /// <param name="axisRotatedAbout">An enum of type <see cref="AxisType"/> representing
        /// the axis for which clockwise rotation should be considered positive.</param>
        /// <param name="axisRotated">An enum of type <see cref="AxisType"/> representing
        /// the axis to be aligned rotationally.</param>
        /// <param name="featureRotatedTo1">The first feature to be aligned rotationally.</param>
        public AlignByRotateCircle(AxisType axisRotatedAbout, AxisType axisRotated, string featureRotatedTo1)
        {
            // With only one feature given, the second is left empty.
            this.axisRotatedAbout = axisRotatedAbout;
            this.axisRotated = axisRotated;
            this.feature1 = featureRotatedTo1;
            this.feature2 = string.Empty;
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByRotateCircle"/> class.
        /// </summary>
        /// <param name="axisRotatedAbout">An enum of type <see cref="AxisType"/> representing
        /// the axis for which clockwise rotation should be considered positive.</param>
        /// <param name="axisRotated">An enum of type <see cref="AxisType"/> representing
        /// the axis to be aligned rotationally.</param>
        /// <param name="feature1">The first feature to be aligned rotationally.</param>
        /// <param name="feature2">The second feature to be aligned rotationally.</param>
        public AlignByRotateCircle(AxisType axisRotatedAbout, AxisType axisRotated, string feature1, string feature2)
        {
            this.axisRotatedAbout = axisRotatedAbout;
            this.axisRotated = axisRotated;
            this.feature1 = feature1;
            this.feature2 = feature2;
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByRotateCircle"/> class.
        /// </summary>
        /// <param name="rotateCircleAlign">An instance of <see cref="AlignByRotateCircle"/>.</param>
        public AlignByRotateCircle(AlignByRotateCircle rotateCircleAlign)
        {
            axisRotatedAbout = rotateCircleAlign.AxisRotatedAbout;
            axisRotated = rotateCircleAlign.AxisRotated;
            feature1 = rotateCircleAlign.Feature1;
            feature2 = rotateCircleAlign.Feature2;
        }


        /// <inheritdoc/> 
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.ROTATE_CIRCLE_ALIGN)
                return false;

            // Toggle 1 holds the rotated axis and toggle 2 the axis rotated about, matching the
            // order in toPcdmisCommand, not the order of the constructor's parameters.
            axisRotated = (AxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 1);
            axisRotatedAbout = (AxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 2);
            // Unlike the other rotate and level steps, the IDs are read from indexes 1 and 2, and
            // are kept as written with no change of case.
            feature1 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
            feature2 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);

            return true;
        }


        /// <inheritdoc/>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.ROTATE_CIRCLE_ALIGN)
                return false;

            cmd.SetToggleString((int)axisRotated, ENUM_FIELD_TYPES.AXIS, 1);
            cmd.SetToggleString((int)axisRotatedAbout, ENUM_FIELD_TYPES.AXIS, 2);
            // The IDs are written as stored, with no upper-casing. An empty feature2 writes empty
            // text into the second position.
            cmd.PutText(feature1, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.PutText(feature2, ENUM_FIELD_TYPES.REF_ID, 2);

            return true;
        }

        /// <inheritdoc/>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdRotateCircleAlign = partProgram.Commands.Add(OBTYPE.ROTATE_CIRCLE_ALIGN, isActive: true);
            toPcdmisCommand(ref cmdRotateCircleAlign);

            return cmdRotateCircleAlign;
        }


        /// <inheritdoc/>
        public override object Clone()
        {
            return new AlignByRotateCircle(this);
        }


        /// <inheritdoc/>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByRotateCircle == true)
            {
                AlignByRotateCircle rotateCircleAlign = (AlignByRotateCircle)obj;
                // Both features are compared by position and without regard to case, so swapping
                // feature1 and feature2 gives a mismatch.
                if (axisRotatedAbout == rotateCircleAlign.AxisRotatedAbout && 
                    axisRotated == rotateCircleAlign.AxisRotated && 
                    String.Compare(feature1, rotateCircleAlign.Feature1, true) == 0 && 
                    String.Compare(feature2, rotateCircleAlign.Feature2, true) == 0)
                {
                    return 0;
                }

                return -1;
            }

            return -1;
        }
    }
}
