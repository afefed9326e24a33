/*
 * Holds one hit as a theoretical and a measured vector point, plus a learn mode and a use-theo
 * flag, and writes them into a PCDMIS basic-hit command. Hits can be created, cloned and compared,
 * but they cannot be read back from a command because fromPcdmisCommand always throws.
 * CreateCommand adds a BASIC_HIT command to a part program and fills its theo and meas fields and
 * two toggles through toPcdmisCommand.
 */
#region

using System;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

#endregion

namespace ExecutionTimeCalibrationTool.Models
{
    public class BasicHit : IHitPoint, ICloneable, IComparable, IPCDCommandConvertable, IPCDCommandCreatable
    {
        /// <summary>
        /// Every constructor sets both points to newly built or cloned VectorPoints, so a hit never
        /// shares the points it was built from.
        /// </summary>
        private IVectorPoint theoHit;
        private IVectorPoint measHit;
        private LearnModeEnum learnMode = LearnModeEnum.NORMAL;

        public IVectorPoint TheoHit
        {
            get => theoHit;
            set => theoHit = value;
        }

        public IVectorPoint MeasHit
        {
            get => measHit;
            set => measHit = value;
        }

        public LearnModeEnum LearnMode
        {
            get => learnMode;
            set => learnMode = value;
        }

        /// <summary>
        /// Defaults to true. The twelve-number constructor without these arguments keeps this
        /// default and the NORMAL learn mode from the field initializers.
        /// </summary>
        private bool useTheo = true;

        public bool UseTheo
        {
            get => useTheo;
            set => useTheo = value;
        }

        public BasicHit()
        {
            theoHit = new VectorPoint();
            measHit = new VectorPoint();
            learnMode = LearnModeEnum.NORMAL;
            useTheo = true;
        }

        public BasicHit(double theoX, double theoY, double theoZ, double theoI, double theoJ, double theoK, double measX,
            double measY, double measZ, double measI, double measJ,
            double measK)
        {
            TheoHit = new VectorPoint(theoX, theoY, theoZ, theoI, theoJ, theoK);
            MeasHit = new VectorPoint(measX, measY, measZ, measI, measJ, measK);
        }

        public BasicHit(double theoX, double theoY, double theoZ, double theoI, double theoJ, double theoK, double measX,
            double measY, double measZ, double measI, double measJ,
            double measK, LearnModeEnum learnMode, bool useTheo)
        {
            TheoHit = new VectorPoint(theoX, theoY, theoZ, theoI, theoJ, theoK);
            MeasHit = new VectorPoint(measX, measY, measZ, measI, measJ, measK);
            this.useTheo = useTheo;
            this.learnMode = learnMode;
        }

        public BasicHit(VectorPoint theoHit, VectorPoint measHit)
        {
            // The given points are cloned, so later changes to the caller's points don't reach
            // this hit. Learn mode and use-theo keep their defaults.
            this.theoHit = (VectorPoint) theoHit.Clone();
            this.measHit = (VectorPoint) measHit.Clone();
        }

        public BasicHit(VectorPoint theoHit, VectorPoint measHit, LearnModeEnum learnMode, bool useTheo)
        {
            this.theoHit = (VectorPoint) theoHit.Clone();
            this.measHit = (VectorPoint) measHit.Clone();
            this.learnMode = learnMode;
            this.useTheo = useTheo;
        }

        #region Implementation of ICloneable

        public Object Clone()
        {
            // The clone keeps the two points, learn mode and use-theo, so it compares equal to its
            // source.
            return new BasicHit((VectorPoint) (theoHit as VectorPoint).Clone(), (VectorPoint) (measHit as VectorPoint).Clone(), learnMode, useTheo);
        }

        #endregion

        #region Implementation of IComparable

        /// <summary>
        /// Learn mode and use-theo are checked first, then the theoretical and measured points, and
        /// any difference gives -1. An argument that is not a BasicHit, including null, throws
        /// NotSupportedException instead of returning -1.
        /// </summary>
        public int CompareTo(Object obj)
        {
            if (obj is BasicHit)
            {
                var cmpHit = obj as BasicHit;
                if (learnMode != cmpHit.learnMode || useTheo != cmpHit.UseTheo ||
                    (theoHit as VectorPoint).CompareTo(cmpHit.TheoHit) != 0 ||
                    (measHit as VectorPoint).CompareTo(cmpHit.MeasHit) != 0)
                    return -1;
                return 0;
            }

            throw new NotSupportedException();
        }

        #endregion

        #region Implementation of IPCDCommandConvertable

        public bool fromPcdmisCommand(Command cmd)
        {
            throw new NotSupportedException();
        }

        public bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // Each coordinate is written as text into its own field. An exception part way
                // through leaves the earlier fields written and returns false.
                cmd.PutText(TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I);
                cmd.PutText(TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J);
                cmd.PutText(TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K);

                cmd.PutText(TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X);
                cmd.PutText(TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y);
                cmd.PutText(TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z);

                cmd.PutText(MeasHit.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I);
                cmd.PutText(MeasHit.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J);
                cmd.PutText(MeasHit.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K);

                cmd.PutText(MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X);
                cmd.PutText(MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y);
                cmd.PutText(MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z);

                // Learn mode is written as its integer enum value. Use-theo maps true to toggle 2
                // and false to 1.
                cmd.SetToggleString((int) LearnMode, ENUM_FIELD_TYPES.NORM_RELEARN);
                cmd.SetToggleString(UseTheo ? 2 : 1, ENUM_FIELD_TYPES.USE_THEO);

            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        #endregion

        #region Implementation of IPCDCOmmandCreatable

        public Command CreateCommand(PartProgram partProgram)
        {
            // Nothing is written if the add returned null, and the command is returned either way.
            var command = partProgram.Commands.Add(OBTYPE.BASIC_HIT, true);
            if (command != null) toPcdmisCommand(ref command);
            return command;
        }

        #endregion
    }
}
