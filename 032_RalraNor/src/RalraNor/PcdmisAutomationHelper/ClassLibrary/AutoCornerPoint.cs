/*
 * Models a corner-point contact feature as a CONTACT_CORNER_POINT_FEATURE command. On top of the
 * AutoFeature base fields it holds two angle vectors, three indents and the auto-on-error flag,
 * using the same read, write and compare shape as the angle point. fromPcdmisCommand checks the
 * type, lets the base read first and then fills the lists; toPcdmisCommand writes the lists only
 * after a successful base write. The copy constructor, CompareTo and the two conversion methods
 * all touch the same three fields, so they must change together.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoCornerPoint : AutoFeature
    {
        /// <summary>
        /// A read fills this with exactly two vectors, from ANGVEC field indexes 1 and 2.
        /// </summary>
        private List<IVector> angleVectorList;
        /// <summary>
        /// A read fills this with exactly three values, from F_INDENT field indexes 1 to 3.
        /// </summary>
        private List<double> indents;
        /// <summary>
        /// True for any AUTO_ONERROR_TYPE toggle value other than 1.
        /// </summary>
        private bool autoOnError;

        public List<IVector> AngleVectorList
        {
            get
            {
                return angleVectorList;
            }
            set
            {
                angleVectorList = value;
            }
        }

        public List<double> Indents
        {
            get
            {
                return indents;
            }
            set
            {
                indents = value;
            }
        }

        public bool AutoOnError
        {
            get
            {
                return autoOnError;
            }
            set
            {
                autoOnError = value;
            }
        }
        
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.CONTACT_CORNER_POINT_FEATURE };
            }
        }

        #region CONSTRUCTOR

        /// <summary>
        /// Runs the base default constructor implicitly, then creates the empty lists.
        /// </summary>
        public AutoCornerPoint()
        {
            initialize();
        }

        public AutoCornerPoint(Command cmdPcdmis)
        {
            initialize();
            // The bool result is dropped; a read that fails leaves the lists empty or partly
            // filled.
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Creates the copy of the Corner Point
        /// </summary>
        /// <param name="inputCornerPoint"></param>
        public AutoCornerPoint(AutoCornerPoint inputCornerPoint) : base(inputCornerPoint)
        {   
            // New lists mean edits to the copy's lists do not reach the source. Each vector goes
            // through Vector.Clone and must be a Vector; otherwise the as cast yields null and
            // Clone throws.
            angleVectorList = new List<IVector>();
            foreach (IVector vector in inputCornerPoint.AngleVectorList)
            {
                angleVectorList.Add((vector as Vector).Clone() as Vector);
            }

            indents = new List<double>();
            foreach (double indent in inputCornerPoint.Indents)
            {
                indents.Add(indent);
            }
            autoOnError = inputCornerPoint.AutoOnError;
        }

        /// <summary>
        /// Keeps both lists non-null, so reads can Clear them and CompareTo can count them.
        /// </summary>
        private void initialize()
        {
            angleVectorList = new List<IVector>();
            indents = new List<double>();
        }

        #endregion

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CONTACT_CORNER_POINT_FEATURE)
            {
                return false;
            }

            try
            {
                // The base read runs first; if it fails, neither list is touched.
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    return false;
                }

                //each command will have two angle vectors
                angleVectorList.Clear();
                for (int count = 0; count < 2; count++)
                {
                    // The list is cleared first, so reading repeatedly does not grow it. Field
                    // indexes are 1-based.
                    angleVectorList.Add(new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_I, count + 1)),
                                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_J, count + 1)),
                                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_K, count + 1))));
                }

                //each command will have three indent fields
                Indents.Clear();
                // A non-numeric indent throws inside the try, giving false; the indents read
                // before it are kept.
                for (int count = 0; count < 3; count++)
                {
                    Indents.Add(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_INDENT, count + 1)));
                }

                // Example: toggle 1 gives false and toggle 2 gives true.
                AutoOnError = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE) == 1) ? false : true;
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
                // The lists are written only after the base write succeeds. Each loop sends every
                // list entry, so the number of fields written follows the list lengths.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    //each command will have two angle vectors
                    for (int count = 0; count < this.AngleVectorList.Count; count++)
                    {
                        cmdPcdmis.PutText(AngleVectorList[count].I.ToString(), ENUM_FIELD_TYPES.ANGVEC_I, count + 1);
                        cmdPcdmis.PutText(AngleVectorList[count].J.ToString(), ENUM_FIELD_TYPES.ANGVEC_J, count + 1);
                        cmdPcdmis.PutText(AngleVectorList[count].K.ToString(), ENUM_FIELD_TYPES.ANGVEC_K, count + 1);
                    }

                    //each command will have three indent fields
                    for (int count = 0; count < Indents.Count; count++)
                    {
                        cmdPcdmis.PutText(Indents[count].ToString(), ENUM_FIELD_TYPES.F_INDENT, count + 1);
                    }
                    
                    // Writes 2 for true and 1 for false, matching the read.
                    cmdPcdmis.SetToggleString(AutoOnError ? 2 : 1, ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE);
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Null from Add gives null; otherwise the filled command is returned whatever the
            // write reports.
            Command cmd = partProgram.Commands.Add(OBTYPE.CONTACT_CORNER_POINT_FEATURE, true);
            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
                return cmd;
            }
            return null;
        }

        /// <summary>
        /// Corner Point compare.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(Object obj)
        {
            // Returns 0 for a match and -1 for any difference, including an argument that is not a
            // corner point or is null.
            if (!(obj is AutoCornerPoint))
            {
                return -1;
            }

            AutoCornerPoint inputCornerPoint = obj as AutoCornerPoint;

            if (base.CompareTo(obj as AutoFeature) != 0)
            {
                return -1;
            }
            
            // The length checks come before the element loops, so the loops can index both lists
            // with the same count.
            if (autoOnError != inputCornerPoint.AutoOnError ||
                angleVectorList.Count != inputCornerPoint.AngleVectorList.Count ||
                indents.Count != inputCornerPoint.Indents.Count)
            {
                return -1;
            }

            for (int count = 0; count < angleVectorList.Count; count++)
            {
                if ((angleVectorList[count] as Vector).CompareTo(inputCornerPoint.AngleVectorList[count]) != 0)
                {
                    return -1;
                }
            }

            for (int count = 0; count < indents.Count; count++)
            {
                // Tolerance is 1e-5: indents 1.5 and 1.500008 match, while 1.5 and 1.50002 do not.
                if (Math.Abs(indents[count] - inputCornerPoint.Indents[count]) > 1e-5)
                {
                    return -1;
                }
            }

            return 0;
        }

        public override int CompareWithPatternTo(Object obj, Double x, Double y, Double z)
        {
            // This feature is shifted in place by the offset before comparing and shifted back
            // afterwards.
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        public override object Clone()
        {
            // Makes the same copy as the copy constructor.
            return new AutoCornerPoint(this);
        }
    }
}
