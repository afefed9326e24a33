/*
 * Holds one plane offset and moves it through the command's F_OFFSET field at index 1 in both
 * directions. Clone copies the value, and CompareTo returns 0 for another instance whose offset is
 * within MathHelper.MILLIMETER_FIVE_DIGITS.
 */
using PCDLRN;
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class PlaneOffsetMethod : BaseMethod
    {
        #region Members

        /// <summary>
        /// Starts at 0, and is also set to 0 when the field text fails to parse.
        /// </summary>
        private double offset = 0;

        #endregion

        #region Properties

        /// <summary>
        /// Get or set the offset value.
        /// </summary>
        public double Offset
        {
            get { return offset; }
            set { offset = value; }
        }

        #endregion

        #region Constructors

        public PlaneOffsetMethod()
        {
        }

        public PlaneOffsetMethod(PlaneOffsetMethod method)
        {
            Offset = method.Offset;
        }

        #endregion

        #region BaseMethod override functions

        /// <summary>
        /// Reads index 1, the same index toPcdmisCommand writes, so reading and then writing
        /// touches the same field. Text such as "abc" gives an offset of 0.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.F_OFFSET, 1), out offset);
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            cmd.PutText(Offset.ToString(), ENUM_FIELD_TYPES.F_OFFSET, 1);
            return true;
        }

        public override object Clone()
        {
            return new PlaneOffsetMethod(this);
        }

        /// <summary>
        /// The test uses &gt;, so a difference exactly equal to the constant still counts as a
        /// match; any object that is not a PlaneOffsetMethod gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is PlaneOffsetMethod)
            {
                PlaneOffsetMethod method = obj as PlaneOffsetMethod;
                if (Math.Abs(Offset - method.Offset) > MathHelper.MILLIMETER_FIVE_DIGITS)
                    return -1;
                return 0;
            }
            return -1;
        }

        #endregion
    }
}
