/*
 * Models an automatic contact feature and copies its settings between this object and a PCDLRN
 * command, with branches for the ellipse, round, square and notch slot, and sphere command types.
 * In each direction the base AutoFeature part is handled first and can reject the command; then
 * each field is read or written only for the command types that carry it. Both conversion methods
 * catch every exception and report it as false. CompareWithPatternTo shifts the object by an
 * offset, compares it field by field through CompareTo, and shifts it back.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using System;
using PCDLRN;
using System.Xml.Serialization;
using Cannoli;
using System.IO.Packaging;
using System.Windows.Media.Media3D;
namespace ExecutionTimeCalibrationTool.Models
{
    public class AutoRotor : AutoFeature
    {
        /// <summary>
        /// Defaults to a new Vector. The copy constructor and CompareTo cast this value to Vector
        /// with as, so both need a Vector instance here.
        /// </summary>
        private IVector angleVector = new Vector();
        /// <summary>
        /// When theoDiamExpr is non-empty, it is written as the THEO_DIAM expression instead of the
        /// number. fromPcdmisCommand never sets it.
        /// </summary>
        private double theoDiam; private string theoDiamExpr;
        private double measDiam;
        private CircleTypeEnum circleType = CircleTypeEnum.IN;
        private double startAngle;
        private double endAngle;
        private CircularMovesEnum circularMove = CircularMovesEnum.STRAIGHT;
        private Boolean enableReMeasure;
        private MathsTypeEnum mathType;
        private int hitsNum;
        private double depth;
        private double pitch;
        private int permHits;
        private SampleMethodEnum sampleMethod = SampleMethodEnum.SAMPLE_HITS;
        private FindHoleEnum findHole = FindHoleEnum.Disabled;
        private Boolean autoOnErrorType;
        /// <summary>
        /// Starts true, unlike the other flags, and maps to toggle value 2 in the command.
        /// </summary>
        private Boolean readPosition = true;

        public IVector AngleVector { get { return angleVector; } set { angleVector = value; } }
        public double TheoDiam { get { return theoDiam; } set { theoDiam = value; } }
        public string TheoDiamExpr { get { return theoDiamExpr; } set { theoDiamExpr = value; } }
        public double MeasDiam { get { return measDiam; } set { measDiam = value; } }
        public CircleTypeEnum CircleType { get { return circleType; } set { circleType = value; } }
        public double StartAngle { get { return startAngle; } set { startAngle = value; } }
        public double EndAngle { get { return endAngle; } set { endAngle = value; } }
        public CircularMovesEnum CircularMove { get { return circularMove; } set { circularMove = value; } }
        public Boolean EnableReMeasure { get { return enableReMeasure; } set { enableReMeasure = value; } }
        public MathsTypeEnum MathType { get { return mathType; } set { mathType = value; } }
        /// <summary>
        /// Setting HitsNum also sets the base BasicHitsNum, so the two stay equal whenever this
        /// property is used instead of the field.
        /// </summary>
        public int HitsNum { get { return hitsNum; } set { hitsNum = value; BasicHitsNum = value;} }
        public double Depth { get { return depth; } set { depth = value; } }
        public double Pitch { get { return pitch; } set { pitch = value; } }
        public int PermHits { get { return permHits; } set { permHits = value; } }
        public SampleMethodEnum SampleMethod { get { return sampleMethod; } set { sampleMethod = value; } }
        public FindHoleEnum FindHole { get { return findHole; } set { findHole = value;} }
        public Boolean AutoOnErrorType { get { return autoOnErrorType; } set { autoOnErrorType = value;} }
        public Boolean ReadPosition { get { return readPosition; } set { readPosition = value; } }

        public AutoRotor() : base(){ }
        /// <summary>
        /// Fills the object from a command. The bool result of fromPcdmisCommand is discarded, so a
        /// failed read leaves a partly filled or default object.
        /// </summary>
        public AutoRotor(PCDLRN.Command cmdPcdmis)
        {
            this.fromPcdmisCommand(cmdPcdmis);
        }
        public AutoRotor(AutoRotor inputRotator) : base((AutoFeature)inputRotator)
        {
            // Deep-copies the angle vector so the clone and the source do not share it. The as
            // cast gives null for any IVector that is not a Vector, and Clone would then throw.
            this.angleVector = (inputRotator.AngleVector as Vector).Clone() as Vector;
            this.theoDiam = inputRotator.TheoDiam;
            this.measDiam = inputRotator.MeasDiam;
            this.theoDiamExpr = inputRotator.TheoDiamExpr;
            this.circleType = inputRotator.circleType;
            this.startAngle = inputRotator.StartAngle;
            this.endAngle = inputRotator.EndAngle;
            this.circularMove = inputRotator.CircularMove;
            this.enableReMeasure = inputRotator.EnableReMeasure;
            this.mathType = inputRotator.MathType;
            // Assigns the field directly, so the HitsNum setter's update of BasicHitsNum does not
            // run here.
            this.hitsNum = inputRotator.HitsNum;
            this.depth = inputRotator.Depth;
            this.pitch = inputRotator.Pitch;
            this.permHits = inputRotator.PermHits;
            this.sampleMethod = inputRotator.SampleMethod;
            this.findHole = inputRotator.FindHole;
            this.autoOnErrorType = inputRotator.AutoOnErrorType;
            this.readPosition = inputRotator.ReadPosition;
        }
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            try
            {
                // The base reads the shared feature fields first and can reject the command; its
                // false result is passed on unchanged.
                if (!base.fromPcdmisCommand(cmdPcdmis))
                    return false;
                
                // Ellipse and the three slot types skip the angle vector and both diameters, which
                // keep their prior values.
                if (cmdPcdmis.Type != OBTYPE.CONTACT_ELLIPSE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                {
                    this.AngleVector = new Vector(System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_I, 0)),
                                                    System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_J, 0)),
                                                    System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_K, 0)));
                    this.TheoDiam = System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 0));
                    this.MeasDiam = System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 0));
                }

                if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                    this.CircleType = (CircleTypeEnum)cmdPcdmis[ENUM_FIELD_TYPES.INOUT_TYPE, 0];

                if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SPHERE_FEATURE)
                {
                    this.StartAngle = System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.START_ANG, 0));
                    this.EndAngle = System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.END_ANG, 0));
                }
                // CIRC_TYPE is read as text: exactly "CIRCULAR" maps to enum value 2, and anything
                // else maps to 1.
                this.CircularMove = (CircularMovesEnum)((cmdPcdmis.GetText(ENUM_FIELD_TYPES.CIRC_TYPE, 0) == "CIRCULAR")?2:1);
                // Toggle fields use 2 for on and 1 for off, so a read value of 2 becomes true and
                // any other number becomes false.
                this.EnableReMeasure = cmdPcdmis[ENUM_FIELD_TYPES.RMEAS_TYPE, 0] == 2;
                this.MathType = (MathsTypeEnum)cmdPcdmis[ENUM_FIELD_TYPES.BF_MATH_TYPE, 0];
                this.Depth = System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_DEPTH, 0));
                this.Pitch = System.Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_PITCH, 0));
                this.HitsNum = System.Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.N_HITS, 0));
                this.FindHole = (FindHoleEnum)cmdPcdmis[ENUM_FIELD_TYPES.FINDHOLE_TYPE, 0];
                // PERM_HITS is parsed with ToInt16 and widened to int, so text outside the Int16
                // range throws and makes the whole read return false.
                this.PermHits = System.Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PERM_HITS, 0));

                // Sphere commands skip the sampling method, the on-error flag and the
                // read-position flag.
                if (cmdPcdmis.Type != OBTYPE.CONTACT_SPHERE_FEATURE)
                {
                    this.SampleMethod = (SampleMethodEnum)cmdPcdmis[ENUM_FIELD_TYPES.SAMPLE_METHOD, 0];
                    this.AutoOnErrorType = cmdPcdmis[ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0] == 2;
                    this.ReadPosition = cmdPcdmis[ENUM_FIELD_TYPES.READPOS_TYPE, 0] == 2;
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            try
            {
                // Every write below happens only after the base accepts the command. A base
                // failure returns false, and this method writes nothing.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_ELLIPSE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                    {
                        cmdPcdmis.PutText(AngleVector.I.ToString(), ENUM_FIELD_TYPES.ANGVEC_I, 0);
                        cmdPcdmis.PutText(AngleVector.J.ToString(), ENUM_FIELD_TYPES.ANGVEC_J, 0);
                        cmdPcdmis.PutText(AngleVector.K.ToString(), ENUM_FIELD_TYPES.ANGVEC_K, 0);
                        // A non-empty expression replaces the numeric theoretical diameter. The
                        // measured diameter is always written as a number.
                        if (!String.IsNullOrEmpty(this.TheoDiamExpr))
                            cmdPcdmis.SetExpression(this.TheoDiamExpr, ENUM_FIELD_TYPES.THEO_DIAM, 0);
                        else
                            cmdPcdmis.PutText(TheoDiam.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
                        cmdPcdmis.PutText(MeasDiam.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);
                    }
                    // HitsNum is written for every feature type, as it is read in fromPcdmisCommand.
                    cmdPcdmis.PutText(this.HitsNum.ToString(), ENUM_FIELD_TYPES.N_HITS, 0);
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                    {
                        cmdPcdmis.PutText(StartAngle.ToString(), ENUM_FIELD_TYPES.START_ANG, 0);
                        cmdPcdmis.PutText(EndAngle.ToString(), ENUM_FIELD_TYPES.END_ANG, 0);
                    }
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                        cmdPcdmis.SetToggleString((int)CircleType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                    // CircularMove is written as its enum name via ToString, while reading
                    // compares the text with "CIRCULAR".
                    cmdPcdmis.PutText(CircularMove.ToString(), ENUM_FIELD_TYPES.CIRC_TYPE, 0);
                    // Booleans are written as toggle 2 for true and 1 for false, the same mapping
                    // the read uses. For example, enableReMeasure false writes 1.
                    cmdPcdmis.SetToggleString(enableReMeasure ? 2 : 1, ENUM_FIELD_TYPES.RMEAS_TYPE, 0);
                    cmdPcdmis.SetToggleString((int)MathType, ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                    cmdPcdmis.PutText(Depth.ToString(), ENUM_FIELD_TYPES.F_DEPTH, 0);
                    cmdPcdmis.PutText(Pitch.ToString(), ENUM_FIELD_TYPES.F_PITCH, 0);
                    cmdPcdmis.SetToggleString((int)FindHole, ENUM_FIELD_TYPES.FINDHOLE_TYPE, 0);

                    // PermHits and the sampling options are written only for commands that are not
                    // spheres.
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_SPHERE_FEATURE)
                    {
                        cmdPcdmis.PutText(PermHits.ToString(), ENUM_FIELD_TYPES.PERM_HITS, 0);
                        cmdPcdmis.SetToggleString((int)SampleMethod, ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                        cmdPcdmis.SetToggleString(AutoOnErrorType ? 2 : 1, ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0);
                        cmdPcdmis.SetToggleString(readPosition ? 2 : 1, ENUM_FIELD_TYPES.READPOS_TYPE, 0);
                    }
                }
                else
                    return false;
            }
            catch (Exception)
            {
                // Any exception from a field write is reported as false, and writes made before it
                // stay in the command.
                return false;
            }
            return true;
        }
        /// <summary>
        /// Returns 0 only when the other object is an AutoRotor, the base comparison gives 0, the
        /// angle vectors give 0 under Vector.CompareTo with tolerance argument 0.5, and every other
        /// listed field is equal. Doubles such as TheoDiam are compared with ==, so 10.0 and
        /// 10.0000001 differ. Any difference gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if ((obj is AutoRotor))
            {
                AutoRotor rotator = obj as AutoRotor;
                if ((base.CompareTo(obj as AutoRotor) != 0)
                    || ((this.AngleVector as Vector).CompareTo(rotator.AngleVector, 0.5) != 0)
                    || (this.TheoDiam != rotator.TheoDiam)
                    || (this.MeasDiam != rotator.MeasDiam)
                    || (this.CircleType != rotator.CircleType)
                    || (this.StartAngle != rotator.StartAngle)
                    || (this.EndAngle != rotator.EndAngle)
                    || (this.CircularMove != rotator.CircularMove)
                    || (this.EnableReMeasure != rotator.EnableReMeasure)
                    || (this.MathType != rotator.MathType)
                    || (this.AutoWrist != rotator.AutoWrist)
                    || (this.HitsNum != rotator.HitsNum)
                    || (this.Depth != rotator.Depth)
                    || (this.Pitch != rotator.Pitch)
                    || (this.PermHits != rotator.PermHits)
                    || (this.SampleMethod != rotator.SampleMethod)
                    || (this.FindHole != rotator.FindHole)
                    || (this.autoOnErrorType != rotator.AutoOnErrorType)
                    || (this.ReadPosition != rotator.ReadPosition))
                    return -1;
                return 0;
            }
            return -1;
        }
        /// <summary>
        /// Adds nothing to the base behaviour; the angle vector, diameters and angles declared in
        /// this class are not changed here.
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
        }
        /// <summary>
        /// Shifts this object by the offset before comparing and shifts it back afterwards.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // For example, with x = 10, y = 0 and z = 0, the object is shifted by (10, 0, 0),
            // compared, and then shifted by (-10, 0, 0).
            this.updateWithOffset(x, y, z);
            try
            {
                return this.CompareTo(obj);
            }
            finally
            {
                // The finally block runs even when CompareTo throws, so the reverse shift is
                // applied whenever the forward shift has been made.
                this.updateWithOffset(-x, -y, -z);
            }
        }
        /// <summary>
        /// Returns a copy made by the copy constructor, which includes a separate angle vector.
        /// </summary>
        public override object Clone()
        {
            return new AutoRotor(this);
        }
    }
}
