/*
 * Holds one hit as a theoretical and a measured vector-point pair, plus a learn mode and a
 * use-theo flag, and writes it into a PCDLRN BASIC_HIT command. CreateCommand adds that command to
 * a part program and fills it through toPcdmisCommand. That method sets the theoretical and
 * measured vectors and points and the two toggles. Reading back from a command is not supported,
 * because fromPcdmisCommand always returns false. CompareTo treats two hits as equal only when the
 * points, learn mode and flag all match.
 */
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class BasicHit : IHitPoint, ICloneable, IComparable, IPCDCommandConvertable, IPCDCommandCreatable
    {
        private IVectorPoint theoHit;
        private IVectorPoint measHit;

        public IVectorPoint TheoHit
        {
            get { return theoHit; }
            set
            {
                theoHit = value;
            }
        }

        public IVectorPoint MeasHit
        {
            get { return measHit; }
            set
            {
                measHit = value;
            }
        }

        public LearnModeEnum LearnMode
        {
            get { return learnMode; }
            set
            {
                learnMode = value;
            }
        }

        public bool UseTheo
        {
            get
            {
                return useTheo;
            }
            set
            {
                useTheo = value;
            }
        }

        /// <summary>
        /// These initializers run before every constructor body, so constructors that take no learn
        /// mode or use-theo flag end up with NORMAL and true.
        /// </summary>
        private LearnModeEnum learnMode = LearnModeEnum.NORMAL;
        private bool useTheo = true;

        public BasicHit()
        {
            // Fresh VectorPoint instances mean TheoHit and MeasHit are not null after this
            // constructor.
            theoHit = new VectorPoint();
            measHit = new VectorPoint();
            learnMode = LearnModeEnum.NORMAL;
            useTheo = true;
        }

        /// <summary>
        /// A sample hit: nominal point and vector, measured point (its vector defaults as in VectorPoint).
        /// </summary>
        public BasicHit(double theoX, double theoY, double theoZ, double theoI, double theoJ, double theoK,
            double measX, double measY, double measZ)
        {
            theoHit = new VectorPoint(theoX, theoY, theoZ, theoI, theoJ, theoK);
            measHit = new VectorPoint(new Point(measX, measY, measZ));
        }

        public BasicHit(double theoX, double theoY, double theoZ, double theoI, double theoJ, double theoK,
            double measX, double measY, double measZ, double measI, double measJ, double measK)
        {
            // Both points are built from raw components, so nothing is shared with the caller.
            theoHit = new VectorPoint(theoX, theoY, theoZ, theoI, theoJ, theoK);
            measHit = new VectorPoint(measX, measY, measZ, measI, measJ, measK);
        }

        public BasicHit(double theoX, double theoY, double theoZ, double theoI, double theoJ, double theoK,
            double measX, double measY, double measZ, double measI, double measJ, double measK,
            LearnModeEnum learnMode, bool useTheo)
        {
            theoHit = new VectorPoint(theoX, theoY, theoZ, theoI, theoJ, theoK);
            measHit = new VectorPoint(measX, measY, measZ, measI, measJ, measK);
            this.learnMode = learnMode;
            this.useTheo = useTheo;
        }

        public BasicHit(VectorPoint theoHit, VectorPoint measHit)
        {
            // The hit stores the results of VectorPoint.Clone rather than the caller's instances.
            this.theoHit = theoHit.Clone() as VectorPoint;
            this.measHit = measHit.Clone() as VectorPoint;
        }

        public BasicHit(VectorPoint theoHit, VectorPoint measHit, LearnModeEnum learnMode, bool useTheo)
        {
            this.theoHit = theoHit.Clone() as VectorPoint;
            this.measHit = measHit.Clone() as VectorPoint;
            this.learnMode = learnMode;
            this.useTheo = useTheo;
        }

        /// <summary>
        /// The points, the learn mode and the use-theo flag are all copied,
        /// so a clone compares equal to its source.
        /// </summary>
        public Object Clone()
        {
            return new BasicHit((this.theoHit as VectorPoint).Clone() as VectorPoint, (this.measHit as VectorPoint).Clone() as VectorPoint, this.learnMode, this.useTheo);
        }

        /// <summary>
        /// Returns 0 when everything matches and -1 otherwise; a non-BasicHit argument throws
        /// NotSupportedException instead of returning -1 as BasicHits.CompareTo does.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj is BasicHit)
            {
                BasicHit inObj = (BasicHit)obj as BasicHit;
                // The enum and bool checks come first; the VectorPoint comparisons run only when
                // those match.
                if (learnMode != inObj.learnMode || useTheo != inObj.useTheo ||
                    (theoHit as VectorPoint).CompareTo(inObj.TheoHit) != 0 ||
                    (measHit as VectorPoint).CompareTo(inObj.MeasHit) != 0)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
            else
                throw new NotSupportedException();
        }

        public bool fromPcdmisCommand(Command cmd)
        {
            // Always reports failure and leaves the hit unchanged, so a BasicHit cannot be filled
            // from a command.
            return false;
        }

        public bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // Each coordinate is written as text through ToString under the current culture;
                // any exception stops the writes and returns false, leaving the fields written so
                // far in place.
                cmd.PutText(TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, 0);
                cmd.PutText(TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, 0);
                cmd.PutText(TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, 0);
                cmd.PutText(TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X, 0);
                cmd.PutText(TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, 0);
                cmd.PutText(TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, 0);
                cmd.PutText(MeasHit.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I, 0);
                cmd.PutText(MeasHit.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J, 0);
                cmd.PutText(MeasHit.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K, 0);
                cmd.PutText(MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X, 0);
                cmd.PutText(MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y, 0);
                cmd.PutText(MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z, 0);
                // The learn mode goes into NORM_RELEARN as its numeric enum value; UseTheo selects
                // Use_THEO.Y or Use_THEO.N.
                int enumValue = (int)LearnMode;
                cmd.SetToggleString((enumValue), ENUM_FIELD_TYPES.NORM_RELEARN, 0);
                cmd.SetToggleString(UseTheo == true ? (int)Use_THEO.Y : (int)Use_THEO.N, ENUM_FIELD_TYPES.USE_THEO, 0);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public Command CreateCommand(PartProgram partProgram)
        {
            // The bool from toPcdmisCommand is dropped; the added command is returned even if some
            // fields failed to write.
            Command hitCmd = partProgram.Commands.Add(OBTYPE.BASIC_HIT, true);
            if (hitCmd != null)
            {
                toPcdmisCommand(ref hitCmd);
            }
            return hitCmd;
        }
    }
}
