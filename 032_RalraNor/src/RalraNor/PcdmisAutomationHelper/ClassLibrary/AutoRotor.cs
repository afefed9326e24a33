/*
 * Maps a PC-DMIS contact feature command to and from a set of rotor measurement parameters built
 * on top of AutoFeature. The feature types it handles are the contact ellipse, the round, square
 * and notch slots, and the sphere. fromPcdmisCommand lets the base class read the command first,
 * then reads only the fields that the command's OBTYPE carries. toPcdmisCommand works the same
 * way: it writes the base fields first and then the fields that depend on the type. Boolean
 * toggles are stored as 2 for true and 1 for false in both directions. CompareTo is a
 * field-by-field equality test, and CompareWithPatternTo runs it on a shifted clone.
 */
using PCDLRN;
using System;
using System.Linq;
using RalraNor.PcdmisAutomationHelper;
using RalraNor.PcdmisAutomationHelper.Interfaces;

/**
 * This automating robot can automatically create/edit/update contach_Rotator features and its subfeatures, such as angle vectors, nominal points
 * current features types are:
 * 1. CONTACT_ELLIPSE_FEATURE
 * 2. CONTACT_SLOT_ROUND_FEATURE / CONTACT_SLOT_SQUARE_FEATURE / CONTACT_SLOT_NOTCH_FEATURE
 * 3. CONTACT_SPHERE_FEATURE
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// This class define a Rotator feature in form of AutoFeature, therefore it can toPcdmisCommand and construct PCD commands
    /// </summary>
    public class AutoRotor : AutoFeature
    {
        #region Properties
        /// <summary>
        /// The angle vector and both diameters go to and from the command only when its type is
        /// none of ellipse, round slot, square slot or notch slot.
        /// </summary>
        public IVector AngleVector { get => angleVector; set => angleVector = value; }
        public double TheoDiam { get => theoDiam; set => theoDiam = value; }
        public double MeasDiam { get => measDiam; set => measDiam = value; }
        public CircleTypeEnum CircleType { get => circleType; set => circleType = value; }
        public double StartAngle { get => startAngle; set => startAngle = value; }
        public double EndAngle { get => endAngle; set => endAngle = value; }
        public CircularMovesEnum CircularMove { get => circularMove; set => circularMove = value; }
        public bool EnableReMeasure { get => enableReMeasure; set => enableReMeasure = value; }
        public MathsTypeEnum MathType { get => mathType; set => mathType = value; }
        /// <summary>
        /// Setting HitsNum also sets BasicHitsNum from the base class, so the two counts stay equal
        /// whenever the count is assigned through this property.
        /// </summary>
        public int HitsNum { get => hitsNum; set { hitsNum = value; BasicHitsNum = value; } }
        public double Depth { get => depth; set => depth = value; }
        public double Pitch { get => pitch; set => pitch = value; }
        public int PermHits { get => permHits; set => permHits = value; }
        public SampleMethodEnum SampleMethod { get => sampleMethod; set => sampleMethod = value; }
        public FindHoleEnum FindHole { get => findHole; set => findHole = value; }
        public bool AutoOnErrorType { get => autoOnErrorType; set => autoOnErrorType = value; }
        public bool ReadPosition { get => readPosition; set => readPosition = value; }
        #endregion
        #region Fields
        // Rotor
        /// <summary> Angle vector values </summary>
        IVector angleVector = new Vector();
        /// <summary> Theoretical diameter. </summary>
        private double theoDiam = 0.0;
        /// <summary> Measured diameter. </summary>
        private double measDiam = 0.0;
        /// <summary> Circle type. </summary>
        private CircleTypeEnum circleType = CircleTypeEnum.IN;
        /// <summary>
        /// Start and end angles default to 0 and are read only for types other than the three slot
        /// types and the sphere.
        /// </summary>
        private double startAngle = 0.0;
        private double endAngle = 0.0;
        /// <summary>
        /// Defaults to STRAIGHT, and reading a command also falls back to STRAIGHT for any
        /// CIRC_TYPE text other than CIRCULAR.
        /// </summary>
        private CircularMovesEnum circularMove = CircularMovesEnum.STRAIGHT;
        private bool enableReMeasure;
        private MathsTypeEnum mathType;
        /// <summary>
        /// This is the backing field for HitsNum, and assigning it directly leaves BasicHitsNum
        /// unchanged.
        /// </summary>
        private int hitsNum = 0;
        private double depth = 0.0;
        private double pitch = 0.0;
        private int permHits = 0;
        private SampleMethodEnum sampleMethod = SampleMethodEnum.SAMPLE_HITS;
        private FindHoleEnum findHole = FindHoleEnum.Disabled;
        private bool autoOnErrorType = false;
        /// <summary>
        /// Unlike the other flags, ReadPosition starts true, so a rotor built without a command
        /// writes toggle value 2 for READPOS_TYPE on non-sphere types.
        /// </summary>
        private bool readPosition = true;
        #endregion
        #region Constructors
        public AutoRotor() : base() { }
        /// <summary>
        /// The bool result of fromPcdmisCommand is discarded, so a rejected or failing command
        /// leaves default or partly read values without raising any error.
        /// </summary>
        public AutoRotor(Command cmdPcdmis) : this()
        {
            fromPcdmisCommand(cmdPcdmis);
        }
        public AutoRotor(AutoRotor inputRotator) : base(inputRotator)
        {
            // AngleVector must be a Vector instance because of the cast; cloning it keeps the copy
            // from sharing the source's vector object.
            angleVector = ((Vector)inputRotator.AngleVector).Clone() as Vector;
            theoDiam = inputRotator.TheoDiam;
            measDiam = inputRotator.MeasDiam;
            circleType = inputRotator.circleType;
            startAngle = inputRotator.StartAngle;
            endAngle = inputRotator.EndAngle;
            circularMove = inputRotator.CircularMove;
            enableReMeasure = inputRotator.EnableReMeasure;
            mathType = inputRotator.MathType;
            // Assigns the field rather than the property, so this line does not set BasicHitsNum.
            hitsNum = inputRotator.HitsNum;
            depth = inputRotator.Depth;
            pitch = inputRotator.Pitch;
            permHits = inputRotator.PermHits;
            sampleMethod = inputRotator.SampleMethod;
            findHole = inputRotator.FindHole;
            autoOnErrorType = inputRotator.AutoOnErrorType;
            readPosition = inputRotator.ReadPosition;
        }
        #endregion
        #region Public Methods
        /// <summary>
        /// It converts the Command object into the Rotator feature.
        /// It gets all the attribute values after double checking the identity.
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns>true if conversion is successful</returns>
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            // Any exception from parsing or from the command calls returns false, and fields
            // assigned before the failing line keep their new values.
            try
            {
                // convert from AutoFeature
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    // When the base class rejects the command, no rotor field has been touched
                    // yet.
                    return false;
                }
                // convert from Rotator feature
                if (cmdPcdmis.Type != OBTYPE.CONTACT_ELLIPSE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                {
                    // For example, a sphere command reads the angle vector and diameters here,
                    // while an ellipse command keeps the values this instance already had.
                    AngleVector = new Vector(
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_I, 0)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_J, 0)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.ANGVEC_K, 0))
                        );
                    TheoDiam = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 0));
                    MeasDiam = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 0));
                }
                if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                {
                    // Every type except the notch slot reads the inside/outside toggle, cast
                    // straight to CircleTypeEnum.
                    CircleType = (CircleTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                }
                if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SPHERE_FEATURE)
                {
                    // Only types outside the slot and sphere types, such as the ellipse, read
                    // start and end angles.
                    StartAngle = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.START_ANG, 0));
                    EndAngle = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.END_ANG, 0));
                }
                // This is an exact, case-sensitive text match, so any other text, including an
                // empty field, gives STRAIGHT.
                CircularMove = cmdPcdmis.GetText(ENUM_FIELD_TYPES.CIRC_TYPE, 0) == "CIRCULAR" ? CircularMovesEnum.CIRCULAR : CircularMovesEnum.STRAIGHT;
                // Toggle value 2 means enabled, and 1 or any other value reads as false.
                EnableReMeasure = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.RMEAS_TYPE, 0) == 2;
                MathType = (MathsTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                Depth = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_DEPTH, 0));
                // The pitch text is converted to a double, so a fractional pitch such as
                // "1.5" is read as is.
                Pitch = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_PITCH, 0));
                // Going through the property also sets BasicHitsNum to the same count.
                HitsNum = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.N_HITS, 0));
                FindHole = (FindHoleEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FINDHOLE_TYPE, 0);
                // Convert.ToInt16 throws for text outside the 16-bit range, such as "40000", and
                // the catch turns that into a false result.
                PermHits = Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PERM_HITS, 0));
                if (cmdPcdmis.Type != OBTYPE.CONTACT_SPHERE_FEATURE)
                {
                    // Sphere commands skip these three toggles, so this instance keeps its current
                    // values for them.
                    SampleMethod = (SampleMethodEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                    AutoOnErrorType = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0) == 2;
                    ReadPosition = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.READPOS_TYPE, 0) == 2;
                }
            }
            catch (Exception) { return false; }
            return true;
        }
        /// <summary>
        /// It set the commands embedded Rotator feature into the command object
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns>true if conversion is successful</returns>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            // Failures are handled as on the read side: an exception gives false, and fields
            // already written to the command stay written.
            try
            {
                // Base fields are written first, and if the base class refuses, nothing specific
                // to the rotor is written.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // update Angle and Diam information
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_ELLIPSE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                    {
                        cmdPcdmis.PutText(AngleVector.I.ToString(), ENUM_FIELD_TYPES.ANGVEC_I, 0);
                        cmdPcdmis.PutText(AngleVector.J.ToString(), ENUM_FIELD_TYPES.ANGVEC_J, 0);
                        cmdPcdmis.PutText(AngleVector.K.ToString(), ENUM_FIELD_TYPES.ANGVEC_K, 0);
                        cmdPcdmis.PutText(TheoDiam.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
                        cmdPcdmis.PutText(MeasDiam.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);
                    }
                    // N_HITS is written for every type, and fromPcdmisCommand reads it back.
                    cmdPcdmis.PutText(HitsNum.ToString(), ENUM_FIELD_TYPES.N_HITS, 0);
                    // update Arc information
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE && cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                    {
                        // The write condition excludes only the three slot types, so sphere
                        // commands also receive START_ANG and END_ANG.
                        cmdPcdmis.PutText(StartAngle.ToString(), ENUM_FIELD_TYPES.START_ANG, 0);
                        cmdPcdmis.PutText(EndAngle.ToString(), ENUM_FIELD_TYPES.END_ANG, 0);
                    }
                    // update circle type information
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
                    {
                        // Enum values are passed as their integer codes, the same codes the read
                        // side casts back.
                        cmdPcdmis.SetToggleString((int)CircleType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                    }
                    // Writes the enum name, CIRCULAR or STRAIGHT, which is the text the read side
                    // compares against.
                    cmdPcdmis.PutText(CircularMove.ToString(), ENUM_FIELD_TYPES.CIRC_TYPE, 0);
                    // True becomes 2 and false becomes 1, the encoding that fromPcdmisCommand
                    // expects.
                    cmdPcdmis.SetToggleString(enableReMeasure ? 2 : 1, ENUM_FIELD_TYPES.RMEAS_TYPE, 0);
                    cmdPcdmis.SetToggleString((int)MathType, ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                    cmdPcdmis.PutText(Depth.ToString(), ENUM_FIELD_TYPES.F_DEPTH, 0);
                    cmdPcdmis.PutText(Pitch.ToString(), ENUM_FIELD_TYPES.F_PITCH, 0);
                    cmdPcdmis.SetToggleString((int)FindHole, ENUM_FIELD_TYPES.FINDHOLE_TYPE, 0);
                    // update Sampling method information if applicable
                    if (cmdPcdmis.Type != OBTYPE.CONTACT_SPHERE_FEATURE)
                    {
                        // PERM_HITS is written only for non-sphere types.
                        cmdPcdmis.PutText(PermHits.ToString(), ENUM_FIELD_TYPES.PERM_HITS, 0);
                        cmdPcdmis.SetToggleString((int)SampleMethod, ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                        cmdPcdmis.SetToggleString(AutoOnErrorType ? 2 : 1, ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0);
                        cmdPcdmis.SetToggleString(ReadPosition ? 2 : 1, ENUM_FIELD_TYPES.READPOS_TYPE, 0);
                    }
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
        /// Returns 0 when the base comparison and every listed field match, with exact equality for
        /// doubles, and -1 otherwise, so it never orders two rotors.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoRotor)
            {
                AutoRotor objRotor = obj as AutoRotor;
                if (base.CompareTo(obj as AutoRotor) == 0
                    && (AngleVector as Vector).CompareTo(objRotor.AngleVector) == 0
                    && TheoDiam == objRotor.TheoDiam
                    && MeasDiam == objRotor.MeasDiam
                    && CircleType == objRotor.CircleType
                    && StartAngle == objRotor.StartAngle
                    && EndAngle == objRotor.EndAngle
                    && CircularMove == objRotor.CircularMove
                    && EnableReMeasure == objRotor.EnableReMeasure
                    && MathType == objRotor.MathType
                    && AutoWrist == objRotor.AutoWrist
                    && HitsNum == objRotor.HitsNum
                    && Depth == objRotor.Depth
                    && Pitch == objRotor.Pitch
                    && PermHits == objRotor.PermHits
                    && SampleMethod == objRotor.SampleMethod
                    && FindHole == objRotor.FindHole
                    && autoOnErrorType == objRotor.AutoOnErrorType
                    && ReadPosition == objRotor.ReadPosition
                    )
                {
                    return 0;
                }
                return -1;
            }
            // Any object that is not an AutoRotor, including null, compares as -1.
            return -1;
        }
        /// <summary>
        /// Only the base behaviour applies, so AngleVector, the diameters and the angles are not
        /// shifted by an offset.
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
        }
        /// <summary>
        /// The offset is applied to a copy of this instance before comparing, so this feature is
        /// not moved by the call.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // For example, with offset (1, 0, 0) the clone receives updateWithOffset(1, 0, 0) and
            // is compared, while this instance is left as it was.
            AutoRotor moved = (AutoRotor)Clone();
            moved.updateWithOffset(x, y, z);
            return moved.CompareTo(obj);
        }
        public override Object Clone()
        {
            // Cloning goes through the copy constructor, which clones the angle vector so the copy
            // does not share it.
            return new AutoRotor(this);
        }
        #endregion
    }
}
