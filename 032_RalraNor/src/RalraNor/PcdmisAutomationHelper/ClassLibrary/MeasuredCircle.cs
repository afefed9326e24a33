/*
 * Models a measured circle feature and converts it to and from a PC-DMIS MEASURED_CIRCLE command.
 * Reading lets the base class take the shared feature data first. It then parses in/out type,
 * best-fit math, work plane, diameters and angles from the command's text fields, and lastly has a
 * BasicHits object read the hit data. Writing goes the other way: enums become toggle indices and
 * numbers become text. CreateCommand adds the command, fills it, and on success closes it with an
 * END_MEASURED_FEATURE command. Clone copies the hits through BasicHits.Clone, so the new circle
 * holds its own hits object.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredCircle : MeasuredFeature
    {
        #region Constructors
        /// <summary>
        /// The hits object must exist before fromPcdmisCommand, toPcdmisCommand, CompareTo or the
        /// copy constructor use Hits.
        /// </summary>
        public MeasuredCircle()
            : base()
        {
            this.hits = new BasicHits();
        }

        /// <summary>
        /// The hits are created before reading because fromPcdmisCommand ends by calling
        /// Hits.fromPcdmisCommand. The read result is discarded, so a rejected command leaves the
        /// field defaults.
        /// </summary>
        public MeasuredCircle(PCDLRN.Command cmd)
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Hits is cloned rather than shared. The 'as' cast gives null if Clone returns something
        /// other than BasicHits.
        /// </summary>
        public MeasuredCircle(MeasuredCircle input) : base(input)
        {
            this.workPlane = input.WorkPlane;
            this.bestfitMathType = input.BestfitMathType;
            this.CircularFeatureType = input.CircularFeatureType;
            this.TheoDiameter = input.TheoDiameter;
            this.MeasDiameter = input.MeasDiameter;
            this.StartAngle = input.StartAngle;
            this.EndAngle = input.EndAngle;
            this.Hits = input.Hits.Clone() as BasicHits;
        }
        #endregion

        #region Properties
        /// <summary>
        /// StartAngle and EndAngle are read from START_ANG and END_ANG and written back to the same
        /// fields.
        /// </summary>
        public double StartAngle
        { get; set; }
        public double EndAngle
        { get; set; }

        public WorkPlaneTypeEnum WorkPlane
        {
            get { return this.workPlane; }
            set { this.workPlane = value; }
        }
        public BesifitMathTypeEnum BestfitMathType
        {
            get { return this.bestfitMathType; }
            set { this.bestfitMathType = value; }
        }
        public CircularFeatureTypeEnum CircularFeatureType
        {
            get { return this.circularFeatureType; }
            set { this.circularFeatureType = value; }
        }
        public double TheoDiameter
        {
            get { return this.theoDiameter; }
            set { this.theoDiameter = value; }
        }
        public double MeasDiameter
        {
            get { return this.measDiameter; }
            set { this.measDiameter = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.MEASURED_CIRCLE }; }
        }
        public BasicHits Hits
        {
            get { return hits; }
            set { hits = value; }
        }
        #endregion

        #region Methods
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.MEASURED_CIRCLE) return false;

            try
            {
                if (base.fromPcdmisCommand(cmd) == true)
                {
                    // Only the exact text "OUT" gives OUT; any other text, including "out", gives
                    // IN.
                    string strMeasOUTorIN = cmd.GetText(ENUM_FIELD_TYPES.INOUT_TYPE);
                    this.circularFeatureType = (strMeasOUTorIN == "OUT") ? 
                        CircularFeatureTypeEnum.OUT : CircularFeatureTypeEnum.IN;         

                    string strBF_MATH_TYPE = cmd.GetText(ENUM_FIELD_TYPES.BF_MATH_TYPE);
                    // ToUpper makes the match case-insensitive, so "min_sep" gives MIN_SEP;
                    // unrecognised text falls back to LEAST_SQR.
                    switch (strBF_MATH_TYPE.ToUpper())
                    {
                        case "LEAST_SQR":
                            this.bestfitMathType = BesifitMathTypeEnum.LEAST_SQR;
                            break;
                        case "MIN_SEP":
                            this.bestfitMathType = BesifitMathTypeEnum.MIN_SEP;
                            break;
                        case "MAX_INSC":
                            this.bestfitMathType = BesifitMathTypeEnum.MAX_INSC;
                            break;
                        case "MIN_CIRCSC":
                            this.bestfitMathType = BesifitMathTypeEnum.MIN_CIRCSC;
                            break;
                        case "FIXED_RAD":
                            this.bestfitMathType = BesifitMathTypeEnum.FIXED_RAD;
                            break;
                        default:
                            this.bestfitMathType = BesifitMathTypeEnum.LEAST_SQR;
                            break;
                    }

                    string strWorkPlane = cmd.GetText(ENUM_FIELD_TYPES.WORK_PLANE);
                    // ZPLUS is preset so that both the text "ZPLUS" and any unrecognised text end
                    // as ZPLUS. The comparisons ignore case, so "yminus" gives YMINUS.
                    this.workPlane = WorkPlaneTypeEnum.ZPLUS;
                    if (String.Compare(strWorkPlane, "XPLUS", true) == 0)
                    {
                        this.workPlane = WorkPlaneTypeEnum.XPLUS;
                    }
                    else if (String.Compare(strWorkPlane, "XMINUS", true) == 0)
                    {
                        this.workPlane = WorkPlaneTypeEnum.XMINUS;
                    }
                    else if (String.Compare(strWorkPlane, "YPLUS", true) == 0)
                    {
                        this.workPlane = WorkPlaneTypeEnum.YPLUS;
                    }
                    else if (String.Compare(strWorkPlane, "YMINUS", true) == 0)
                    {
                        this.workPlane = WorkPlaneTypeEnum.YMINUS;
                    }
                    else if (String.Compare(strWorkPlane, "ZMINUS", true) == 0)
                    {
                        this.workPlane = WorkPlaneTypeEnum.ZMINUS;
                    }
                    this.theoDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM));
                    this.measDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM));

                    this.StartAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.START_ANG));
                    this.EndAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.END_ANG));

                    // The hits are read last, and their result does not affect the return value.
                    this.Hits.fromPcdmisCommand(cmd);
                }
                else
                    return false;
            }
            catch (Exception) { return false; }

            return true;
        }

        /// <summary>
        /// The base fields are written first. If that fails, nothing circle-specific is written and
        /// false is returned.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmd) == false) return false;

                // Each enum is cast to int and written as a toggle index, so the enum values must
                // match the command's toggle order.
                cmd.SetToggleString((int)this.workPlane, ENUM_FIELD_TYPES.WORK_PLANE);
                cmd.SetToggleString((int)this.circularFeatureType, ENUM_FIELD_TYPES.INOUT_TYPE);
                cmd.SetToggleString((int)this.bestfitMathType, ENUM_FIELD_TYPES.BF_MATH_TYPE);

                cmd.PutText(this.theoDiameter.ToString(), ENUM_FIELD_TYPES.THEO_DIAM);
                cmd.PutText(this.measDiameter.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM);

                cmd.PutText(this.StartAngle.ToString(), ENUM_FIELD_TYPES.START_ANG);
                cmd.PutText(this.EndAngle.ToString(), ENUM_FIELD_TYPES.END_ANG);

                // The hits result is ignored; only an exception makes the method return false.
                this.Hits.toPcdmisCommand(ref cmd);
            }
            catch (Exception) { return false; }

            return true;
        }

        /// <summary>
        /// END_MEASURED_FEATURE is added only when writing succeeds. The circle command is still
        /// returned when the write fails, and null is returned if Add gives null.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCmd = partProgram.Commands.Add(OBTYPE.MEASURED_CIRCLE, true);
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
        /// Equality test returning 0 or -1. Diameters are compared with exact double equality, so
        /// 10.0 and 10.0000001 count as different. Start and end angles are not part of the
        /// comparison.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if ((obj is MeasuredCircle) == false) return -1;

            MeasuredCircle otherCircle = obj as MeasuredCircle;

            if ((base.CompareTo(obj as MeasuredFeature) != 0) ||
                (this.workPlane != otherCircle.WorkPlane) ||
                (this.bestfitMathType != otherCircle.BestfitMathType) ||
                (this.circularFeatureType != otherCircle.CircularFeatureType) ||
                (this.theoDiameter != otherCircle.TheoDiameter) ||
                (this.measDiameter != otherCircle.MeasDiameter) ||
                (this.Hits.CompareTo(otherCircle.Hits) != 0))
            {
                return -1;
            }
            return 0;
        }

        public override object Clone()
        {
            return new MeasuredCircle(this);
        }
        #endregion

        #region Locals
        /// <summary>
        /// Defaults used when a command is rejected: Z-plus plane, least-squares fit, outer circle,
        /// zero diameters.
        /// </summary>
        private WorkPlaneTypeEnum workPlane = WorkPlaneTypeEnum.ZPLUS;
        private BesifitMathTypeEnum bestfitMathType = BesifitMathTypeEnum.LEAST_SQR;
        private CircularFeatureTypeEnum circularFeatureType = CircularFeatureTypeEnum.OUT;
        private double theoDiameter;
        private double measDiameter;
        private BasicHits hits;
        #endregion
    }
}
