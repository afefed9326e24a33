/*
 * Holds a single offset distance for a constructed plane and copies it to and from the F_OFFSET
 * field, at index 1, of a PCDLRN command.
 */
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class PlaneOffsetMethod : BaseMethod
    {
        private double offset;
        public double Offset
        {
            get { return offset; }
            set { offset = value; }
        }

        public PlaneOffsetMethod() : base() { }

        public PlaneOffsetMethod(PlaneOffsetMethod method)
        {
            this.Offset = method.Offset;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Text that does not parse leaves offset at 0, and the method returns true in every
            // case.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1),out offset);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.PutText(this.Offset.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1);
            return true;
        }

        public override object Clone()
        {
            return new PlaneOffsetMethod(this);
        }

        /// <summary>
        /// Equal when the offsets differ by at most 0.00001; for example, 2.0 against 2.5 gives -1.
        /// Another type also gives -1, never a positive value.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(obj is PlaneOffsetMethod)
            {
                PlaneOffsetMethod method = obj as PlaneOffsetMethod;
                if (Math.Abs(this.Offset - method.Offset) > 0.00001)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }
    }
}
