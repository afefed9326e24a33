/*
 * Maps a PC-DMIS contact round slot command to and from an AutoBasicSlot extended with punch and
 * pin vectors, a use-pin flag, a measured angle and a theoretical height. fromPcdmisCommand
 * accepts only CONTACT_SLOT_ROUND_FEATURE, sets the hit counts, hands over to the base reading and
 * then reads its own fields. toPcdmisCommand writes the base fields first and then its own.
 * CreateCommand adds a new round slot command to a part program and fills it through
 * toPcdmisCommand. CompareTo is an equality test, and CompareWithPatternTo shifts this instance,
 * compares it and shifts it back.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper;
using RalraNor.PcdmisAutomationHelper.Interfaces;

/**
 * This automating robot can automatically create/edit/update contach_round_slot feature and its subfeature (nominal point)
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// This class define a contach round slot feature in form of AutoBasicSlot, therefore it can toPcdmisCommand and construct PCD commands
    /// </summary>
    public class AutoRoundSlot : AutoBasicSlot
    {
        #region Properties
        public IVector PunchVector { get => punchVector; set => punchVector = value; }
        public IVector PinVector { get => pinVector; set => pinVector = value; }
        public bool UsePin { get => usePin; set => usePin = value; }
        public double MeasAngle { get => measAngle; set => measAngle = value; }
        public double TheoHeight { get => theoHeight; set => theoHeight = value; }
        /// <summary>
        /// A new single-entry list is built on every access, so a caller that changes it does not
        /// affect later reads.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.CONTACT_SLOT_ROUND_FEATURE };
        #endregion
        #region Fields
        // contact_round_slot
        IVector punchVector;
        /// <summary>
        /// Both vectors are created empty by initialize, so they are not null on a newly built
        /// instance.
        /// </summary>
        IVector pinVector;
        /// <summary>
        /// Stored as toggle value 2 when true and 1 when false.
        /// </summary>
        bool usePin;
        double measAngle;
        double theoHeight;
        #endregion
        #region Constructors
        public AutoRoundSlot() : base()
        {
            initialize();
        }
        /// <summary>
        /// Chains to base() rather than this(), so initialize is called here to create the vectors;
        /// the bool result of fromPcdmisCommand is discarded.
        /// </summary>
        public AutoRoundSlot(Command cmdPcdmis) : base()
        {
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }
        public AutoRoundSlot(AutoRoundSlot inputRoundSlot) : base(inputRoundSlot)
        {
            // Both vectors must be Vector instances because of the casts, and cloning keeps the
            // copy from sharing them.
            punchVector = ((Vector)inputRoundSlot.PunchVector).Clone() as Vector;
            pinVector = ((Vector)inputRoundSlot.PinVector).Clone() as Vector;
            usePin = inputRoundSlot.UsePin;
            measAngle = inputRoundSlot.MeasAngle;
            theoHeight = inputRoundSlot.TheoHeight;
        }
        private void initialize()
        {
            punchVector = new Vector();
            pinVector = new Vector();
        }
        #endregion
        #region Public Methods
        /// <summary>
        /// It converts the Command object into the contach_round_slot feature.
        /// It gets all the attribute values after double checking the identity.
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns>true if conversion is successful</returns>
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            // The type is checked before the try, so any other command type returns false without
            // changing a field.
            if (cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_ROUND_FEATURE) { return false; }
            try
            {
                // Hit counts are set before the base conversion runs, and Convert.ToInt16 throws
                // for text outside the 16-bit range, which makes the method return false.
                HitsNum = Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.N_HITS, 0));
                BasicHitsNum = HitsNum;
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    // When the base class rejects the command, HitsNum and BasicHitsNum already
                    // hold the new count.
                    return false;
                }
                // get punch vector infomation
                punchVector = new Vector(
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_I, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_J, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_K, 0)));
                // get pin vector information
                pinVector = new Vector(
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_I, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_J, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_K, 0)));
                // get use pin flag
                Boolean isPcdOrigon = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.USEPIN_TYPE, 0) == 1;
                // Toggle value 1 means no pin, and any other value, such as the 2 written by
                // toPcdmisCommand, sets usePin to true.
                usePin = isPcdOrigon ? false : true;
                measAngle = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_ANGLE, 0));
                theoHeight = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_HEIGHT, 0));
            }
            catch (Exception) { return false; }
            return true;
        }
        /// <summary>
        /// It set the commands embedded contach_round_slot feature into the command object
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns>true if conversion is successful</returns>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                // Slot fields are written only after the base write succeeds.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // update punch vector infomation
                    cmdPcdmis.PutText(punchVector.I.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_I, 0);
                    cmdPcdmis.PutText(punchVector.J.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_J, 0);
                    cmdPcdmis.PutText(punchVector.K.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_K, 0);
                    // update pin vector information
                    cmdPcdmis.PutText(pinVector.I.ToString(), ENUM_FIELD_TYPES.PINVEC_I, 0);
                    cmdPcdmis.PutText(pinVector.J.ToString(), ENUM_FIELD_TYPES.PINVEC_J, 0);
                    cmdPcdmis.PutText(pinVector.K.ToString(), ENUM_FIELD_TYPES.PINVEC_K, 0);
                    // update use pin flag
                    cmdPcdmis.SetToggleString(usePin ? 2 : 1, ENUM_FIELD_TYPES.USEPIN_TYPE, 0);
                    cmdPcdmis.PutText(measAngle.ToString(), ENUM_FIELD_TYPES.MEAS_ANGLE, 0);
                    cmdPcdmis.PutText(theoHeight.ToString(), ENUM_FIELD_TYPES.THEO_HEIGHT, 0);
                }
                else
                {
                    return false;
                }
            }
            catch (Exception) { return false; }
            return true;
        }
        public override Command CreateCommand(PartProgram partProgram)
        {
            // The new command is added to the part program before it is filled, and the result of
            // toPcdmisCommand is not checked, so a command that fails to fill is still returned.
            Command cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONTACT_SLOT_ROUND_FEATURE, true);
            if (cmdPcdmis != null)
            {
                toPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }
        public override int CompareTo(object obj)
        {
            // Returns 0 only when the base slot comparison and all five round slot fields match,
            // with exact equality for doubles; otherwise it returns -1, including for null or any
            // other type.
            if (obj is AutoRoundSlot)
            {
                AutoRoundSlot objWindow = obj as AutoRoundSlot;
                if (base.CompareTo(obj as AutoBasicSlot) == 0
                    && (PunchVector as Vector).CompareTo(objWindow.PunchVector) == 0
                    && (PinVector as Vector).CompareTo(objWindow.PinVector) == 0
                    && UsePin == objWindow.UsePin
                    && MeasAngle == objWindow.MeasAngle
                    && theoHeight == objWindow.TheoHeight
                    )
                {
                    return 0;
                }
                return -1;
            }
            return -1;
        }
        public override void updateWithOffset(double x, double y, double z)
        {
            // Only the base behaviour applies, so the punch and pin vectors are not shifted.
            base.updateWithOffset(x, y, z);
        }
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // Applies the offset to this feature itself before comparing and removes it afterward,
            // so this feature does not stay moved.
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }
        public override Object Clone()
        {
            // Copies through the copy constructor, which clones both vectors.
            return new AutoRoundSlot(this);
        }
        #endregion
    }
}
