/*
 * Holds a rotary table calibration command of PC-DMIS as two reference ids, a center point and a
 * plane vector. fromPcdmisCommand reads all four from the command, and toPcdmisCommand writes the
 * two reference ids back. CreateCommand adds a new CALIBRATEROTAB command and fills it through
 * toPcdmisCommand. Clone goes through the copy constructor, which clones the point and the vector.
 * CompareTo returns 0 only when all four values match, and -1 otherwise.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class RotaryTableCalibration : Element
    {
        #region Public Properties
        public string RefID1 { get; set; }
        public string RefID2 { get; set; }
        public IPoint CenterPoint { get; set; }
        public IVector PlaneRotation { get; set; }
        #endregion
        /// <summary>
        /// Initializes a blank RotaryTableCalibration object
        /// </summary>
        public RotaryTableCalibration()
        {
            this.RefID1 = string.Empty;
            this.RefID2 = string.Empty;
            this.CenterPoint = new Point();
            this.PlaneRotation = new Vector();
        }
        /// <summary>
        /// If cmd is of another type, fromPcdmisCommand returns false and all four properties stay
        /// null, unlike with the blank constructor.
        /// </summary>
        public RotaryTableCalibration(Command cmd)
        {
            this.fromPcdmisCommand(cmd);
        }
        public RotaryTableCalibration(RotaryTableCalibration inputRotab)
        {
            this.RefID1 = inputRotab.RefID1;
            this.RefID2 = inputRotab.RefID2;
            // The source must hold a Point and a Vector, because they are cast to those types in
            // order to clone them.
            this.CenterPoint = ((Point)inputRotab.CenterPoint).Clone() as Point;
            this.PlaneRotation = ((Vector)inputRotab.PlaneRotation).Clone() as Vector;
        }
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.CALIBRATEROTAB_COMMAND};
            }
        }

        /// <summary>
        /// parses a pcdmis command
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.CALIBRATEROTAB_COMMAND)
            {
                return false;
            }

            // The two reference ids sit in REF_ID slots 1 and 2.
            this.RefID1 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
            this.RefID2 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);
            double x = 0, y = 0, z = 0;
            // A coordinate whose text does not parse becomes 0, because TryParse sets its out
            // value to 0 on failure. Example: a blank MEAS_Y gives a center of (x, 0, z).
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_X, 0), out x);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Y, 0), out y);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Z, 0), out z);
            this.CenterPoint = new Point(x, y, z);

            double i = 0, j = 0, k = 0;
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_I, 0), out i);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_J, 0), out j);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_K, 0), out k);
            this.PlaneRotation = new Vector(i, j, k);

            // Returns true whenever the type matches, whether or not the numbers parsed.
            return true;
        }

        /// <summary>
        /// Writes the member variable information to the PC-DMIS Command
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.CALIBRATEROTAB_COMMAND)
            {
                return false;
            }

            // Writes to the same REF_ID slots 1 and 2 that fromPcdmisCommand reads.
            cmd.PutText(this.RefID1, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.PutText(this.RefID2, ENUM_FIELD_TYPES.REF_ID, 2);
            return true;
        }

        /// <summary>
        /// Create a new command and inserts it as the current command in PC-DMIS
        /// </summary>
        /// <param name="partProgram"></param>
        /// <returns></returns>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.CALIBRATEROTAB_COMMAND, true);
            // The success flag is ignored, and the new command is returned as is.
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Comparison overload for RotaryTableCalibration feature
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(object obj)
        {
            if (obj is RotaryTableCalibration)
            {
                RotaryTableCalibration rhs = obj as RotaryTableCalibration;
                // Reference ids are compared ignoring case, and the point and vector through the
                // CompareTo of Point and Vector; all four must match for 0.
                if (string.Compare(this.RefID1, rhs.RefID1, true) == 0 && string.Compare(this.RefID2, rhs.RefID2, true) == 0 &&
                    ((Point)this.CenterPoint).CompareTo((Point)rhs.CenterPoint) == 0 && ((Vector)this.PlaneRotation).CompareTo((Vector)rhs.PlaneRotation) == 0)
                    return 0;

                return -1;
            }
            return -1;
        }

        /// <summary>
        /// clone method
        /// </summary>
        /// <returns></returns>
        public override object Clone()
        {
            return new RotaryTableCalibration(this);
        }
    }
}
