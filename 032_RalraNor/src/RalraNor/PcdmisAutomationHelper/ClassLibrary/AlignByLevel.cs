using System;

using PCDLRN;



namespace   RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    
    /// <summary>
    /// A level/rotation alignment level command, <c>LEVEL_ALIGN</c>.
    /// </summary>
    public class AlignByLevel : AlignAction
    {
        private AxisType axisLeveled = AxisType.ZPLUS;

        /// <summary>
        /// The axis that is leveled on.
        /// </summary>
        public AxisType AxisLeveled
        {
            get { return axisLeveled; }
            set { axisLeveled = value; }
        }


        private string featureLeveledTo = string.Empty;

        /// <summary>
        /// The feature which is leveled onto.
        /// </summary>
        public string FeatureLeveledTo
        {
            get { return featureLeveledTo; }
            set { featureLeveledTo = value; }
        }

        
        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByLevel"/> class.
        /// </summary>
        public AlignByLevel()
        {
            axisLeveled = AxisType.ZPLUS;
            featureLeveledTo = string.Empty;
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByLevel"/> class.
        /// </summary>
        /// <param name="axis">An enum of type <see cref="AxisType"/> representing the
        /// axis to level.</param>
        /// <param name="featureID">The feature to level to.</param>
        public AlignByLevel(AxisType axis, string featureID)
        {
            this.axisLeveled = axis;
            this.featureLeveledTo = featureID;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="AlignByLevel"/> class.
        /// </summary>
        /// <param name="levelAlign">An instance of <see cref="AlignByLevel"/>.</param>
        public AlignByLevel(AlignByLevel levelAlign)
        {
            axisLeveled = levelAlign.AxisLeveled;
            featureLeveledTo = levelAlign.FeatureLeveledTo;
        }


        /// <inheritdoc/> 
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.LEVEL_ALIGN)
                return false;

            // The toggle value is cast straight to AxisType, so the enum values must match the
            // command's numbering.
            axisLeveled = (AxisType)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.AXIS, 0);
            featureLeveledTo = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);

            return true;
        }


        /// <inheritdoc/>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.LEVEL_ALIGN)
                return false;

            cmd.SetToggleString((int)axisLeveled, ENUM_FIELD_TYPES.AXIS, 0);
            // The ID is written in upper case, so reading the command back may give a different
            // case than the one set. CompareTo ignores case, so such a pair still compares as
            // equal.
            cmd.PutText(featureLeveledTo.ToUpper(), ENUM_FIELD_TYPES.REF_ID, 0);

            return true;
        }

        /// <inheritdoc/>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdLevelAlign = partProgram.Commands.Add(OBTYPE.LEVEL_ALIGN, isActive: true);
            toPcdmisCommand(ref cmdLevelAlign);

            return cmdLevelAlign;
        }


        /// <inheritdoc/>
        public override object Clone()
        {
            return new AlignByLevel(this);
        }


        /// <inheritdoc/>
        public override int CompareTo(object obj)
        {
            if (obj is AlignByLevel == true)
            {
                AlignByLevel levelAlign = (AlignByLevel)obj;
                // Returns 0 only when the axis and the ID both match, ignoring case in the ID. Any
                // other case gives -1, so this is an equality test.
                if (axisLeveled == levelAlign.axisLeveled && 
                    String.Compare(featureLeveledTo, levelAlign.FeatureLeveledTo, true) == 0)
                {
                    return 0;
                }

                return -1;
            }

            return -1;
        }
    }
}
