/*
 * Models a vector-point contact feature read from and written to a CONTACT_VECTOR_POINT_FEATURE
 * command. On top of the AutoFeature base fields it carries one update vector in the UPDATEVEC
 * fields. After its own fields, it passes the command to SelectedStrategy when one is set.
 * CompareTo checks the base fields and the update vector, and CompareWithPatternTo does the same
 * with this point temporarily shifted.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoVectorPoint : AutoFeature
    {
        /// <summary>
        /// The constructors set this to a new Vector, and reads write its components in place.
        /// </summary>
        private IVector updateVector;

        public IVector UpdateVector
        {
            get
            {
                return updateVector;
            }
            set
            {
                updateVector = value;
            }
        }
        
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.CONTACT_VECTOR_POINT_FEATURE };
            }
        }

        #region CONSTRUCTOR

        public AutoVectorPoint()
        {
            updateVector = new Vector();
        }

        public AutoVectorPoint(Command cmd)
        {
            updateVector = new Vector();
            // The bool result of the read is dropped.
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Creates the copy of the Vector Point
        /// </summary>
        /// <param name="inputVectorPoint"></param>
        public AutoVectorPoint(AutoVectorPoint inputVectorPoint) : base(inputVectorPoint)
        {
            // UpdateVector must be a Vector; for any other IVector the cast gives null and Clone
            // throws.
            updateVector = (inputVectorPoint.UpdateVector as Vector).Clone() as Vector;
        }

        #endregion

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CONTACT_VECTOR_POINT_FEATURE)
            {
                return false;
            }

            try
            {
                // The base read comes first; if it fails, the update vector keeps its old values.
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    return false;
                }

                UpdateVector.I = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.UPDATEVEC_I));
                UpdateVector.J = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.UPDATEVEC_J));
                UpdateVector.K = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.UPDATEVEC_K));

                // Skipped when no strategy is selected.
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
                // The update vector and strategy are written only after a successful base write.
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

        /// <summary>
        /// Vector Point compare.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(Object obj)
        {
            // Returns 0 when the base fields match and the update vectors match through
            // Vector.CompareTo, and -1 otherwise.
            if (!(obj is AutoVectorPoint))
            {
                return -1;
            }

            AutoVectorPoint inputVector = obj as AutoVectorPoint;

            if (base.CompareTo(obj as AutoFeature) != 0)
            {
                return -1;
            }

            if ((updateVector as Vector).CompareTo(inputVector.UpdateVector) != 0)
            {
                return -1;
            }

            return 0;
        }

        public override Int32 CompareWithPatternTo(Object obj, Double x, Double y, Double z)
        {
            // The offset changes this feature before comparing, and it is undone afterwards.
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {           
            // Passes Commands.Add the negated integer value of the vector point type rather than
            // the type itself. Null from Add gives null; otherwise the command filled from this
            // instance is returned.
            Command cmd = partProgram.Commands.Add((OBTYPE)((int)OBTYPE.CONTACT_VECTOR_POINT_FEATURE * -1), true);

            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
                return cmd;
            }

            return null;
        }

        public override object Clone()
        {
            // Copies through the copy constructor.
            return new AutoVectorPoint(this);
        }
    }
}
