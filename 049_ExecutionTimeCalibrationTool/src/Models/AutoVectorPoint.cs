/*
 * Models a contact vector point feature: the base AutoFeature handles the shared feature data, and
 * this class adds an update vector kept in the UPDATEVEC_I, UPDATEVEC_J and UPDATEVEC_K fields of
 * a command. Reading a command checks its type, then defers to the base, then fills the vector,
 * then lets the selected strategy, if any, read its own fields. Writing follows the same order.
 * Comparison combines the base comparison with a vector comparison, and pattern comparison shifts
 * the point by an offset for the duration of one comparison.
 */
#region

using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

#endregion

namespace ExecutionTimeCalibrationTool.Models
{
    public class AutoVectorPoint : AutoFeature
    {
        /// <summary>
        /// Every constructor assigns this a Vector, either a new one or a clone of the source's.
        /// </summary>
        private IVector updateVector;

        public IVector UpdateVector
        {
            get => updateVector;
            set => updateVector = value;
        }

        #region Overrides of AutoFeature

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> {OBTYPE.CONTACT_VECTOR_POINT_FEATURE};

        #endregion

        public AutoVectorPoint()
        {
            updateVector = new Vector();
        }

        public AutoVectorPoint(Command cmd)
        {
            updateVector = new Vector();
            // The result is ignored, so a command of another type leaves an object with only its
            // default state.
            fromPcdmisCommand(cmd);
        }

        public AutoVectorPoint(AutoVectorPoint inputVectorPoint) : base(inputVectorPoint)
        {
            // The source's update vector must be a Vector; otherwise the cast yields null and the
            // Clone call throws.
            updateVector = (inputVectorPoint.UpdateVector as Vector).Clone() as Vector;
        }

        #region Implementation of IPCDCommandConvertable

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CONTACT_VECTOR_POINT_FEATURE) return false;
            try
            {
                if (!base.fromPcdmisCommand(cmdPcdmis)) return false;

                UpdateVector.I = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.UPDATEVEC_I));
                UpdateVector.J = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.UPDATEVEC_J));
                UpdateVector.K = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.UPDATEVEC_K));

                SelectedStrategy?.fromPcdmisCommand(cmdPcdmis);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    cmdPcdmis.PutText(UpdateVector.I.ToString(), ENUM_FIELD_TYPES.UPDATEVEC_I);
                    cmdPcdmis.PutText(UpdateVector.J.ToString(), ENUM_FIELD_TYPES.UPDATEVEC_J);
                    cmdPcdmis.PutText(UpdateVector.K.ToString(), ENUM_FIELD_TYPES.UPDATEVEC_K);

                    SelectedStrategy?.toPcdmisCommand(ref cmdPcdmis);
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        #endregion

        #region Implementation of ICloneable,IComparable

        public override int CompareTo(object obj)
        {
            // Only 0 (equal) or -1 is returned, so this works as an equality test and not as an
            // ordering. The value 0.5 is passed to the vector comparison as its second argument.
            if (!(obj is AutoVectorPoint)) return -1;
            var inputPoint = obj as AutoVectorPoint;

            if (base.CompareTo(obj as AutoFeature) != 0 ||
                (updateVector as Vector).CompareTo(inputPoint.UpdateVector, 0.5) != 0)
                return -1;

            return 0;
        }

        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // This shifts this object by the offset before comparing and shifts it back afterwards.
            updateWithOffset(x, y, z);
            try
            {
                return CompareTo(obj);
            }
            finally
            {
                // The reverse offset runs in finally, so the point is restored even if the
                // comparison throws.
                updateWithOffset(-x, -y, -z);
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The command is added with the negated integer value of the vector point type. It is
            // filled only if the add returned a command, and null is returned otherwise.
            var commandAdd = partProgram.Commands.Add((OBTYPE) ((int) OBTYPE.CONTACT_VECTOR_POINT_FEATURE * (-1)), true);
            if (commandAdd != null) toPcdmisCommand(ref commandAdd);
            return commandAdd;
        }

        public override object Clone()
        {
            return new AutoVectorPoint(this);
        }

        #endregion
    }
}
