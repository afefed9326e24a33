/*
 * Holds one hit as a nominal and a measured point-with-vector pair, plus a learn mode and a
 * use-nominal flag, and writes them into a PCDLRN hit command. Constructors taking VectorPoint
 * objects clone them, so a hit never shares its points with the caller, and Clone builds on those
 * constructors. ToPcdmisCommand puts each coordinate and direction component as invariant-culture
 * text under a numbered field and then sets the two toggles. CreateCommand adds a new OB_HIT
 * command to a part program and fills it that way, and CompareTo reports only equal or not equal.
 */
using System;

namespace PcDmisDispatcher.Features
{
    public partial class BasicHit : Interfaces.IHitPoint, ICloneable, IComparable, Interfaces.IPCDCommandConvertable, Interfaces.IPCDCommandCreatable
    {
        /// <summary>
        /// Numbered field identifiers for the nominal (Theo) and measured (Meas) direction
        /// components and coordinates, and for the two toggles.
        /// </summary>
        private const PCDLRN.ENUM_FIELD_TYPES TheoIField = (PCDLRN.ENUM_FIELD_TYPES)16;
        private const PCDLRN.ENUM_FIELD_TYPES TheoJField = (PCDLRN.ENUM_FIELD_TYPES)17;
        private const PCDLRN.ENUM_FIELD_TYPES TheoKField = (PCDLRN.ENUM_FIELD_TYPES)18;
        private const PCDLRN.ENUM_FIELD_TYPES TheoXField = (PCDLRN.ENUM_FIELD_TYPES)7;
        private const PCDLRN.ENUM_FIELD_TYPES TheoYField = (PCDLRN.ENUM_FIELD_TYPES)8;
        private const PCDLRN.ENUM_FIELD_TYPES TheoZField = (PCDLRN.ENUM_FIELD_TYPES)9;
        private const PCDLRN.ENUM_FIELD_TYPES MeasIField = (PCDLRN.ENUM_FIELD_TYPES)25;
        private const PCDLRN.ENUM_FIELD_TYPES MeasJField = (PCDLRN.ENUM_FIELD_TYPES)26;
        private const PCDLRN.ENUM_FIELD_TYPES MeasKField = (PCDLRN.ENUM_FIELD_TYPES)27;
        private const PCDLRN.ENUM_FIELD_TYPES MeasXField = (PCDLRN.ENUM_FIELD_TYPES)22;
        private const PCDLRN.ENUM_FIELD_TYPES MeasYField = (PCDLRN.ENUM_FIELD_TYPES)23;
        private const PCDLRN.ENUM_FIELD_TYPES MeasZField = (PCDLRN.ENUM_FIELD_TYPES)24;
        private const PCDLRN.ENUM_FIELD_TYPES LearnModeField = (PCDLRN.ENUM_FIELD_TYPES)232;
        private const PCDLRN.ENUM_FIELD_TYPES UseTheoField = (PCDLRN.ENUM_FIELD_TYPES)281;

        private Interfaces.IVectorPoint theoHit;
        private Interfaces.IVectorPoint measHit;
        /// <summary>
        /// Field defaults of NORMAL and true, which remain in effect for constructors that do not
        /// set these two values.
        /// </summary>
        private LearnModeEnum learnMode = LearnModeEnum.NORMAL;
        private bool useTheo = true;
        public Interfaces.IVectorPoint TheoHit
        {
            get
            {
                return theoHit;
            }
            set
            {
                theoHit = value;
            }
        }
        public Interfaces.IVectorPoint MeasHit
        {
            get
            {
                return measHit;
            }
            set
            {
                measHit = value;
            }
        }
        public LearnModeEnum LearnMode 
        {
            get
            {
                return learnMode;
            }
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
        /// Both points start as fresh VectorPoint instances, so TheoHit and MeasHit are not null
        /// after this constructor.
        /// </summary>
        public BasicHit()
        {
            theoHit = new VectorPoint();
            measHit = new VectorPoint();
            learnMode = LearnModeEnum.NORMAL;
            useTheo = true;
        }
        /// <summary>
        /// learnMode and useTheo keep their field defaults, NORMAL and true.
        /// </summary>
        public BasicHit(double theoX, double theoY, double theoZ, 
            double theoI, double theoJ, double theoK, 
            double measX, double measY, double measZ,
            double measI, double measJ, double measK)
        {
            theoHit = new VectorPoint(theoX, theoY, theoZ, theoI, theoJ, theoK);
            measHit = new VectorPoint(measX, measY, measZ, measI, measJ, measK);
     
        }
        public BasicHit(double theoX, double theoY, double theoZ,
            double theoI, double theoJ, double theoK,
            double measX, double measY, double measZ,
            double measI, double measJ, double measK, LearnModeEnum learnMode, bool useTheo)
        {
            theoHit = new VectorPoint(theoX, theoY, theoZ, theoI, theoJ, theoK);
            measHit = new VectorPoint(measX, measY, measZ, measI, measJ, measK);
            this.learnMode = learnMode;
            this.useTheo = useTheo;

        }
        /// <summary>
        /// Clones both arguments, so later changes to the caller's objects do not reach this hit. A
        /// null argument throws on the Clone call.
        /// </summary>
        public BasicHit(VectorPoint theoHit, VectorPoint measHit)
        {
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

        /// <summary>
        /// Passes cloned points and both settings to the cloning constructor, so the copy shares no
        /// point objects with this hit.
        /// </summary>
        public object Clone()
        {
            return new BasicHit(
                (theoHit as VectorPoint).Clone() as VectorPoint,
                (measHit as VectorPoint).Clone() as VectorPoint,
                learnMode, useTheo
                                );
        }

        /// <summary>
        /// Returns 0 only when the learn mode, the flag and both points match, otherwise -1. Any
        /// object that is not a BasicHit, null included, throws NotSupportedException instead.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj is BasicHit)
            {
                BasicHit bh = obj as BasicHit;
                if (learnMode != bh.learnMode || useTheo != bh.UseTheo ||
                    (theoHit as VectorPoint).CompareTo(bh.TheoHit) != 0 ||
                    (measHit as VectorPoint).CompareTo(bh.MeasHit) != 0)
                {
                    return -1;
                }
                return 0;
            }
            else
            {
                throw new NotSupportedException();
            }
        }

        public bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                    // Each double is written with the invariant culture, so 1.5 is sent as "1.5"
                    // under any locale. Fields are written one at a time, so an exception midway
                    // leaves the earlier fields changed and returns false.
                    cmd.PutText(TheoHit.Vector.I.ToString(System.Globalization.CultureInfo.InvariantCulture), TheoIField, 0);
                    cmd.PutText(TheoHit.Vector.J.ToString(System.Globalization.CultureInfo.InvariantCulture), TheoJField, 0);
                    cmd.PutText(TheoHit.Vector.K.ToString(System.Globalization.CultureInfo.InvariantCulture), TheoKField, 0);
                    cmd.PutText(TheoHit.Point.X.ToString(System.Globalization.CultureInfo.InvariantCulture), TheoXField, 0);
                    cmd.PutText(TheoHit.Point.Y.ToString(System.Globalization.CultureInfo.InvariantCulture), TheoYField, 0);
                    cmd.PutText(TheoHit.Point.Z.ToString(System.Globalization.CultureInfo.InvariantCulture), TheoZField, 0);
                    cmd.PutText(MeasHit.Vector.I.ToString(System.Globalization.CultureInfo.InvariantCulture), MeasIField, 0);
                    cmd.PutText(MeasHit.Vector.J.ToString(System.Globalization.CultureInfo.InvariantCulture), MeasJField, 0);
                    cmd.PutText(MeasHit.Vector.K.ToString(System.Globalization.CultureInfo.InvariantCulture), MeasKField, 0);
                    cmd.PutText(MeasHit.Point.X.ToString(System.Globalization.CultureInfo.InvariantCulture), MeasXField, 0);
                    cmd.PutText(MeasHit.Point.Y.ToString(System.Globalization.CultureInfo.InvariantCulture), MeasYField, 0);
                    cmd.PutText(MeasHit.Point.Z.ToString(System.Globalization.CultureInfo.InvariantCulture), MeasZField, 0);
                    // LearnMode is sent as the integer value of its enum member.
                    cmd.SetToggleString((int)LearnMode, LearnModeField, 0);
                    // UseTheo maps to toggle value 2 when true and 1 when false.
                    cmd.SetToggleString(UseTheo == true ? (int)2 : (int)1, UseTheoField, 0);

            }
            catch (Exception e)
            {
                return false;
            }
            return true;
        }

        public PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCmd;
            // Adds a new OB_HIT command. A null from Add is returned unchanged; otherwise the
            // command is filled and returned whatever the write reports.
            newCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_HIT, true);
            if (newCmd != null)
            {
                ToPcdmisCommand(ref newCmd);
                
            }
            return newCmd;
        }
    }
}
