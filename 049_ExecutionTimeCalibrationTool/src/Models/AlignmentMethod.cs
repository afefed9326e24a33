/*
 * Holds an alignment axis choice and maps it to and from the AXIS field of a PCDLRN command, with
 * a copy constructor used by Clone and an equality-style CompareTo.
 */
namespace ExecutionTimeCalibrationTool.Models
{
    public class AlignmentMethod : BaseMethod
    {
        private AlignmentMethodAxisTypeEnum axis = AlignmentMethodAxisTypeEnum.WORKPLANE;
        public AlignmentMethodAxisTypeEnum Axis
        {
            get { return axis; }
            set { axis = value; }
        }

        public AlignmentMethod() : base() { }
        public AlignmentMethod(AlignmentMethod method)
        {
            this.Axis = method.Axis;
        }
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Unlike the alignment step classes, no command type is checked here, so the AXIS
            // toggle of whatever command is passed is read and cast.
            this.Axis = (AlignmentMethodAxisTypeEnum)cmd[PCDLRN.ENUM_FIELD_TYPES.AXIS, 0];
            return true;
        }
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString(((int)this.Axis), PCDLRN.ENUM_FIELD_TYPES.AXIS, 0);
            return true;
        }
        
        public override object Clone()
        {
            return new AlignmentMethod(this);
        }
        /// <summary>
        /// Returns 0 only for another AlignmentMethod with the same Axis, and -1 otherwise.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if ((obj is AlignmentMethod))
            {
                AlignmentMethod align = obj as AlignmentMethod;
                if (this.Axis != align.Axis)
                    return -1;
                return 0;
            }
            else
                return -1;
        }
    }
}
