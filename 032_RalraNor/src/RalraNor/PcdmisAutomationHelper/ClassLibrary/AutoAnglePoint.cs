/*
 * Models an angle-point contact feature and moves it to and from a PCDLRN command of type
 * CONTACT_ANGLE_POINT_FEATURE. fromPcdmisCommand checks the type and lets the AutoFeature base
 * read its shared fields. It then reads two angle vectors, the report surface vector, the
 * permanent hit count, the hit type, two indents and the auto-on-error toggle. toPcdmisCommand
 * writes the same set back after the base write, and CreateCommand adds a new command to a part
 * program and fills it that way. The copy constructor and CompareTo walk the same fields, so a new
 * field must be added to all four places to keep copy, compare and round trip in step.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoAnglePoint : AutoFeature
    {
        /// <summary>
        /// Angle vectors for the command's ANGVEC fields; list position is the 1-based field index
        /// minus one, and a read always fills exactly two.
        /// </summary>
        private List<IVector> angleVectorList;
        private AnglePointHitTypeEnum hitType;
        private IVector reportSurfaceVector;
        private int permHits;
        /// <summary>
        /// Distance indents for F_INDENT fields 1 and 2 on read; on write every entry is sent, one
        /// field per list position.
        /// </summary>
        private List<double> indents;
        /// <summary>
        /// True unless the command's AUTO_ONERROR_TYPE toggle is 1; written back as toggle 2 for
        /// true and 1 for false.
        /// </summary>
        private bool autoOnError;

        public AnglePointHitTypeEnum HitType
        {
            get
            {
                return hitType;
            }
            set
            {
                hitType = value;
            }
        }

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

        public IVector ReportSurfaceVector
        {
            get
            {
                return reportSurfaceVector;
            }
            set
            {
                reportSurfaceVector = value;
            }
        }

        public int PermHits
        {
            get
            {
                return permHits;
            }
            set
            {
                permHits = value;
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
        
        /// <summary>
        /// A new list is built on each get, so a caller changing the returned list does not alter
        /// the supported types.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.CONTACT_ANGLE_POINT_FEATURE };
            }
        }

        #region CONSTRUCTOR

        public AutoAnglePoint() : base()
        {
            initialize();
        }

        /// <summary>
        /// The bool result of the read is discarded. A command of another type leaves the empty
        /// lists and vector from initialize, and a read that fails midway keeps the fields set
        /// before the failure.
        /// </summary>
        public AutoAnglePoint(Command cmdPcdmis)
        {
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Creates the copy of the Angle Point
        /// </summary>
        /// <param name="inputAnglePoint"></param>
        public AutoAnglePoint(AutoAnglePoint inputAnglePoint) : base(inputAnglePoint)
        {
            // Scalar settings are copied directly, while vectors and indents go into new lists, so
            // adding to or removing from the copy's lists does not change the source's lists.
            hitType = inputAnglePoint.HitType;
            permHits = inputAnglePoint.PermHits;
            // Every vector here must be a Vector: for any other IVector the as cast yields null
            // and the Clone call throws.
            reportSurfaceVector = (inputAnglePoint.ReportSurfaceVector as Vector).Clone() as Vector;

            angleVectorList = new List<IVector>();
            foreach(IVector vector in inputAnglePoint.AngleVectorList)
            {
                angleVectorList.Add((vector as Vector).Clone() as Vector);
            }

            indents = new List<double>();
            foreach(double indent in inputAnglePoint.Indents)
            {
                indents.Add(indent);
            }
            autoOnError = inputAnglePoint.AutoOnError;
        }

        /// <summary>
        /// Gives the reference members non-null starting values, so read, write and compare can use
        /// them before any command is read.
        /// </summary>
        private void initialize()
        {
            angleVectorList = new List<IVector>();
            reportSurfaceVector = new Vector();
            indents = new List<double>();
        }

        #endregion
        
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            // Checked before the base read, so a wrong type changes nothing on this instance.
            if(cmdPcdmis.Type != OBTYPE.CONTACT_ANGLE_POINT_FEATURE)
            {
                return false;
            }

            // Any exception from the reads, such as a FormatException from Convert on non-numeric
            // text, is turned into false; fields assigned before it keep their new values.
            try
            {
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    return false;
                }

                //each command will have two angle vectors
                angleVectorList.Clear();
                for (int count = 0; count < 2; count++)
                {
                    // The list is cleared first, so reading a second command into the same instance
                    // leaves two vectors; field index count + 1 is 1-based.
                    angleVectorList.Add(new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_I, count + 1)),
                                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_J, count + 1)),
                                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_K, count + 1))));
                }

                reportSurfaceVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORT_SURFVEC_I)),
                                                 Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORT_SURFVEC_J)),
                                                 Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORT_SURFVEC_K)));

                // Text such as "3" converts; "3.5" or an empty string throws, and the method
                // returns false.
                PermHits = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PERM_HITS));

                // The toggle integer is cast straight to the enum; a value with no named member
                // still casts without error.
                HitType = (AnglePointHitTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.HITINT_TYPE);

                //each command will have two distance indent fields
                Indents.Clear();
                for (int count = 0; count < 2; count++)
                {
                    Indents.Add(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_INDENT, count + 1)));
                }

                // Example: toggle 1 gives false and toggle 2 gives true; any other value also
                // gives true.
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
                // The feature fields here are written only when the base write reports success.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    //each command will have two angle vectors
                    for (int count = 0; count < this.AngleVectorList.Count; count++)
                    {
                        // Writes as many vectors as the list holds, each at its 1-based field
                        // index, so a list of three would also target index 3.
                        cmdPcdmis.PutText(AngleVectorList[count].I.ToString(), ENUM_FIELD_TYPES.ANGVEC_I, count + 1);
                        cmdPcdmis.PutText(AngleVectorList[count].J.ToString(), ENUM_FIELD_TYPES.ANGVEC_J, count + 1);
                        cmdPcdmis.PutText(AngleVectorList[count].K.ToString(), ENUM_FIELD_TYPES.ANGVEC_K, count + 1);
                    }

                    cmdPcdmis.PutText(ReportSurfaceVector.I.ToString(), ENUM_FIELD_TYPES.REPORT_SURFVEC_I);
                    cmdPcdmis.PutText(ReportSurfaceVector.J.ToString(), ENUM_FIELD_TYPES.REPORT_SURFVEC_J);
                    cmdPcdmis.PutText(ReportSurfaceVector.K.ToString(), ENUM_FIELD_TYPES.REPORT_SURFVEC_K);

                    cmdPcdmis.PutText(PermHits.ToString(), ENUM_FIELD_TYPES.PERM_HITS);

                    // Uses the enum's integer value, the reverse of the cast in fromPcdmisCommand.
                    cmdPcdmis.SetToggleString((int)HitType, ENUM_FIELD_TYPES.HITINT_TYPE);

                    //each command will have two distance indent fields
                    for (int count = 0; count < Indents.Count; count++)
                    {
                        cmdPcdmis.PutText(Indents[count].ToString(), ENUM_FIELD_TYPES.F_INDENT, count + 1);
                    }

                    // Encodes true as 2 and false as 1, which reads back to the same value through
                    // the toggle check in fromPcdmisCommand.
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
            // Adds a new angle-point command to the program and fills it from this instance. Null
            // from Add gives null; otherwise the command is returned whatever the write reports.
            Command cmd = partProgram.Commands.Add(OBTYPE.CONTACT_ANGLE_POINT_FEATURE, true);

            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
                return cmd;
            }

            return null;
        }

        /// <summary>
        /// AnglePoint Point compare.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(Object obj)
        {
            // Returns 0 only when every checked field matches and -1 otherwise, never a positive
            // value, so it acts as an equality test rather than an ordering.
            if (!(obj is AutoAnglePoint))
            {
                return -1;
            }

            AutoAnglePoint inputAnglePoint = obj as AutoAnglePoint;

            if (base.CompareTo(obj as AutoFeature) != 0)
            {
                return -1;
            }

            // Vectors go through Vector.CompareTo, and the integer, enum and bool fields must
            // match exactly; lists of different lengths fail here before any element is looked at.
            if ((reportSurfaceVector as Vector).CompareTo(inputAnglePoint.reportSurfaceVector) != 0 ||
                permHits != inputAnglePoint.PermHits || hitType != inputAnglePoint.HitType ||
                autoOnError != inputAnglePoint.AutoOnError ||
                angleVectorList.Count != inputAnglePoint.AngleVectorList.Count ||
                indents.Count != inputAnglePoint.Indents.Count)
            {
                return -1;
            }
            
            for (int count = 0; count < angleVectorList.Count; count++)
            {
                if ((angleVectorList[count] as Vector).CompareTo(inputAnglePoint.AngleVectorList[count]) != 0)
                {
                    return -1;
                }
            }           

            for(int count = 0; count < indents.Count; count++)
            {
                // Indents match within 1e-5: 2.000004 against 2.0 differs by 4e-6 and passes,
                // while 2.00002 differs by 2e-5 and fails.
                if (Math.Abs(indents[count] - inputAnglePoint.Indents[count]) > 1e-5)
                {
                    return -1;
                }
            }

            return 0;
        }

        public override int CompareWithPatternTo(Object obj, Double x, Double y, Double z)
        {
            // Shifts this instance by the offset, compares, then shifts it back with the negated
            // offset, so the comparison sees this feature as if it were moved by (x, y, z).
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        public override object Clone()
        {
            // Copies through the copy constructor.
            return new AutoAnglePoint(this);
        }
    }
}
