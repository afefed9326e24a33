/*
 * Models a measured cone feature and converts it to and from a PC-DMIS MEASURED_CONE command. The
 * cone has two diameter pairs, theoretical and measured, at entry indices 1 and 2. It also has one
 * theoretical/measured pair that holds a length or an angle, chosen by ConeType. Reading and
 * writing let the base class handle the shared feature data first and the BasicHits object the hit
 * data last. CreateCommand closes a successfully written cone with END_MEASURED_FEATURE. Clone
 * copies the hits so the new cone holds its own hits object.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredCone : MeasuredFeature
    {
        #region Constructors
        /// <summary>
        /// These assignments repeat the field initialisers explicitly: outer cone, length mode, all
        /// values zero, fresh hits.
        /// </summary>
        public MeasuredCone()
            : base()
        {
            this.circularFeatureType = CircularFeatureTypeEnum.OUT;
            this.coneType = ConeTypeEnum.LENGTH;
            this.theoLengthOrAngle = 0;
            this.measLengthOrAngle = 0;
            this.theoDiameter1 = 0;
            this.theoDiameter2 = 0;
            this.measDiameter1 = 0;
            this.measDiameter2 = 0;
            this.hits = new BasicHits();
        }

        /// <summary>
        /// The hits must exist before fromPcdmisCommand runs because it reads into them. The read
        /// result is discarded.
        /// </summary>
        public MeasuredCone(PCDLRN.Command cmd)
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Values are copied through the properties. Hits is cloned, and becomes null if Clone
        /// returns something other than BasicHits.
        /// </summary>
        public MeasuredCone(MeasuredCone input)
            : base(input)
        {
            this.theoLengthOrAngle = input.TheoLengthOrAngle;
            this.MeasLengthOrAngle = input.MeasLengthOrAngle;
            this.TheoDiameter1 = input.TheoDiameter1;
            this.TheoDiameter2 = input.TheoDiameter2;
            this.MeasDiameter1 = input.MeasDiameter1;
            this.MeasDiameter2 = input.MeasDiameter2;
            this.CircularFeatureType = input.CircularFeatureType;
            this.ConeType = input.ConeType;
            this.Hits = input.Hits.Clone() as BasicHits;
        }
        #endregion

        #region Properties
        public BasicHits Hits
        {
            get { return hits; }
            set { hits = value; }
        }
        public CircularFeatureTypeEnum CircularFeatureType 
        {
            get { return this.circularFeatureType; }
            set { this.circularFeatureType = value; }
        }
        public ConeTypeEnum ConeType
        {
            get { return this.coneType; }
            set { this.coneType = value; }
        }

        /// <summary>
        /// One field pair serves both modes. With ConeType LENGTH it maps to
        /// THEO_LENGTH/MEAS_LENGTH; otherwise it maps to THEO_ANGLE/MEAS_ANGLE.
        /// </summary>
        public double TheoLengthOrAngle
        {
            get { return this.theoLengthOrAngle; }
            set { this.theoLengthOrAngle = value; }
        }
        public double MeasLengthOrAngle
        {
            get { return this.measLengthOrAngle; }
            set { this.measLengthOrAngle = value; }
        }

        public double TheoDiameter1
        {
            get { return this.theoDiameter1; }
            set { this.theoDiameter1 = value; }
        }
        public double TheoDiameter2
        {
            get { return this.theoDiameter2; }
            set { this.theoDiameter2 = value; }
        }

        public double MeasDiameter1
        {
            get { return this.measDiameter1; }
            set { this.measDiameter1 = value; }
        }
        public double MeasDiameter2
        {
            get { return this.measDiameter2; }
            set { this.measDiameter2 = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.MEASURED_CONE }; }
        }
        #endregion

        #region Methods
        public override object Clone()
        {
            return new MeasuredCone(this);
        }

        /// <summary>
        /// Only MEASURED_CONE commands are accepted. Any exception in the try returns false, and
        /// fields set before it stay changed.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.MEASURED_CONE) return false;

            try
            {
                if (base.fromPcdmisCommand(cmd) == true)
                {
                    // Only the exact text "OUT" gives OUT; anything else, "out" included, gives
                    // IN.
                    string strMeasOUTorIN = cmd.GetText(ENUM_FIELD_TYPES.INOUT_TYPE);
                    this.circularFeatureType = (strMeasOUTorIN == "OUT") ? 
                        CircularFeatureTypeEnum.OUT : CircularFeatureTypeEnum.IN;
                    // Index 1 selects the first diameter entry of the command; index 2 below
                    // selects the second.
                    this.theoDiameter1 = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 1));
                    this.measDiameter1 = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 1));

                    string strMeasLengthOrAngle = cmd.GetText(ENUM_FIELD_TYPES.CONE_LENGTH_ANGLE_TYPE);
                    // The comparison is case-insensitive through ToUpper, so "leng" gives LENGTH;
                    // any other text gives ANGLE.
                    this.coneType = (strMeasLengthOrAngle.ToUpper() == "LENG") ? 
                        ConeTypeEnum.LENGTH : ConeTypeEnum.ANGLE;
                    // ConeType picks which command fields feed the shared pair. For example, ANGLE
                    // mode reads THEO_ANGLE "30" into TheoLengthOrAngle as 30.
                    if (this.coneType == ConeTypeEnum.LENGTH)
                    {
                        this.theoLengthOrAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH));
                        this.measLengthOrAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH));
                    }
                    else
                    {
                        this.theoLengthOrAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_ANGLE));
                        this.measLengthOrAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_ANGLE));
                    }

                    this.theoDiameter2 = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 2));
                    this.measDiameter2 = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 2));
                }
                else
                    return false;
                // This runs only after a successful base read, since the else branch has already
                // returned. Its own result is ignored.
                this.hits.fromPcdmisCommand(cmd);
            }
            catch (Exception) { return false; }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmd) == true)
                {
                    cmd.SetToggleString((int)this.coneType, ENUM_FIELD_TYPES.CONE_LENGTH_ANGLE_TYPE);
                    cmd.SetToggleString((int)this.circularFeatureType, ENUM_FIELD_TYPES.INOUT_TYPE);
                    if (this.coneType == ConeTypeEnum.LENGTH)
                    {
                        cmd.PutText(this.theoLengthOrAngle.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH);
                        cmd.PutText(this.measLengthOrAngle.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH);
                    }
                    else
                    {
                        cmd.PutText(this.theoLengthOrAngle.ToString(), ENUM_FIELD_TYPES.THEO_ANGLE);
                        cmd.PutText(this.measLengthOrAngle.ToString(), ENUM_FIELD_TYPES.MEAS_ANGLE);
                    }
                    cmd.PutText(this.theoDiameter1.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 1);
                    cmd.PutText(this.measDiameter1.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 1);
                    cmd.PutText(this.theoDiameter2.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 2);
                    cmd.PutText(this.measDiameter2.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 2);

                    // The hits result is ignored; only an exception turns the method's result to
                    // false.
                    this.Hits.toPcdmisCommand(ref cmd);
                }
                else
                {
                    return false;
                }
            }
            catch (Exception) { return false; }

            return true;
        }

        /// <summary>
        /// END_MEASURED_FEATURE follows only a successful write. The cone command is returned even
        /// when the write fails, and null is returned if Add gives null.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCmd = partProgram.Commands.Add(OBTYPE.MEASURED_CONE, true);
            if (newCmd != null)
            {
                if (this.toPcdmisCommand(ref newCmd))
                {
                    partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
                }
            }
            return newCmd;
        }

        /// <summary>
        /// Equality test returning 0 or -1. The four diameters are compared with exact double
        /// equality. ConeType and the length-or-angle pair are not part of the comparison.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if ((obj is MeasuredCone) == false) 
                return -1;
            
            MeasuredCone otherCone = obj as MeasuredCone;
            if ((base.CompareTo(obj as MeasuredFeature) != 0) ||
                (this.circularFeatureType != otherCone.CircularFeatureType) ||
                (this.theoDiameter1 != otherCone.TheoDiameter1) ||
                (this.measDiameter1 != otherCone.MeasDiameter1) ||
                (this.theoDiameter2 != otherCone.TheoDiameter2) ||
                (this.measDiameter2 != otherCone.MeasDiameter2) ||
                (this.Hits.CompareTo(otherCone.Hits) != 0))
            {
                return -1;
            }
            return 0;
        }
        #endregion

        #region Locals
        /// <summary>
        /// Defaults used when a command is rejected: outer cone in length mode with all values
        /// zero.
        /// </summary>
        private CircularFeatureTypeEnum circularFeatureType = CircularFeatureTypeEnum.OUT;
        private ConeTypeEnum coneType = ConeTypeEnum.LENGTH;
        private double theoLengthOrAngle;
        private double measLengthOrAngle;
        private double theoDiameter1;
        private double theoDiameter2;
        private double measDiameter1;
        private double measDiameter2;
        private BasicHits hits;
        #endregion
    }
}
