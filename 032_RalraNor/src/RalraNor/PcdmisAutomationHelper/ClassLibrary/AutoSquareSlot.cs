/*
 * Models a square-slot contact feature on top of AutoBasicSlot, adding punch and pin vectors, a
 * min/max toggle, a theoretical height, a use-pin toggle and a corner radius. Reading and writing
 * both run the base class first and then the slot fields, and a failure in either step makes the
 * whole call return false. Every constructor sets the hit count to 5 and copies it into
 * BasicHitsNum. fromPcdmisCommand sets it again before the base read. CompareTo gives an equality
 * result over base and slot fields. CompareWithPatternTo does the same after temporarily moving
 * this slot by an offset.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoSquareSlot: AutoBasicSlot
    {
        public IVector PunchVector
        {
            get { return punchVector; }
            set { punchVector = value; }
        }

        public IVector PinVector
        {
            get { return pinVector; }
            set { pinVector = value; }
        }

        public bool SlotMinMaxType
        {
            get { return slotMinMaxType; }
            set { slotMinMaxType = value; }
        }

        public double TheoHeight
        {
            get { return theoHeight; }
            set { theoHeight = value; }
        }

        public bool UsePin
        {
            get { return usePin; }
            set { usePin = value; }
        }

        public double CornerRadius
        {
            get { return cornerRadius; }
            set { cornerRadius = value; }
        }

        /// <summary>
        /// Stays at 5: the backing field is only ever set to 5 or copied from another square slot.
        /// </summary>
        public int TotalHitsNum
        {
            get { return totalHitsNum; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE> { OBTYPE.CONTACT_SLOT_SQUARE_FEATURE }; }
        }

        private int totalHitsNum = 5;

        private IVector punchVector = null;
        private IVector pinVector = null;
        private bool slotMinMaxType = false;
        private double theoHeight = 0;
        private bool usePin = false;
        private double cornerRadius = 0;

        public AutoSquareSlot()
        {
            // Gives both vectors real Vector instances, so the Vector casts in CompareTo and the
            // copy constructor have objects to work on.
            initialize();
        }

        /// <summary>
        /// The bool from fromPcdmisCommand is dropped; on a wrong type or a failed read the state
        /// from initialize remains, apart from fields set before the failure.
        /// </summary>
        public AutoSquareSlot(PCDLRN.Command cmdPcdmis)
        {
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Base fields are copied by the base copy constructor; the two vectors are replaced with
        /// results of Vector.Clone instead of keeping the source's instances.
        /// </summary>
        public AutoSquareSlot(AutoSquareSlot inputSquareSlot) : base(inputSquareSlot)
        {
            punchVector = (inputSquareSlot.PunchVector as Vector).Clone() as Vector;
            pinVector = (inputSquareSlot.PinVector as Vector).Clone() as Vector;
            slotMinMaxType = inputSquareSlot.SlotMinMaxType;
            theoHeight = inputSquareSlot.TheoHeight;
            usePin = inputSquareSlot.UsePin;
            cornerRadius = inputSquareSlot.CornerRadius;
            // Keeps BasicHitsNum equal to the hit count, as initialize does.
            BasicHitsNum = totalHitsNum = inputSquareSlot.TotalHitsNum;
        }

        private void initialize()
        {
            punchVector = new Vector();
            pinVector = new Vector();
            BasicHitsNum = totalHitsNum = 5;
        }

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if(cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_SQUARE_FEATURE)
                return false;

            try
            {
                // BasicHitsNum is set to 5 before the base read so that value is already in place
                // while base.fromPcdmisCommand runs.
                BasicHitsNum = TotalHitsNum;
                if (base.fromPcdmisCommand(cmdPcdmis) == false)
                    return (false);
                punchVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_I, 0)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_J, 0)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_K, 0)));
                pinVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_I, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_J, 0)),
                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_K, 0)));
                // Toggle value 1 reads as false and any other value as true; toPcdmisCommand
                // writes 1 for false and 2 for true, so a toggle of 2 reads back as true and is
                // written again as 2.
                slotMinMaxType = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.SLOT_MIN_MAX_TYPE) == 1) ? false : true;
                theoHeight = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_HEIGHT, 0));
                usePin = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.USEPIN_TYPE) == 1) ? false : true;
                cornerRadius = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_CORNER_RADIUS, 0));
            }
            catch (Exception)
            {
                return (false);
            }
            

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {

            try
            {
                // Slot fields are written only after the base write succeeds; if the base returns
                // false, nothing slot-specific is touched.
                if (base.toPcdmisCommand(ref cmdPcdmis) == true)
                {
                    cmdPcdmis.PutText(punchVector.I.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_I, 0);
                    cmdPcdmis.PutText(punchVector.J.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_J, 0);
                    cmdPcdmis.PutText(punchVector.K.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_K, 0);

                    cmdPcdmis.PutText(pinVector.I.ToString(), ENUM_FIELD_TYPES.PINVEC_I, 0);
                    cmdPcdmis.PutText(pinVector.J.ToString(), ENUM_FIELD_TYPES.PINVEC_J, 0);
                    cmdPcdmis.PutText(pinVector.K.ToString(), ENUM_FIELD_TYPES.PINVEC_K, 0);

                    cmdPcdmis.SetToggleString((slotMinMaxType == true) ? 2 : 1, ENUM_FIELD_TYPES.SLOT_MIN_MAX_TYPE, 0);
                    cmdPcdmis.PutText(theoHeight.ToString(), ENUM_FIELD_TYPES.THEO_HEIGHT, 0);

                    cmdPcdmis.SetToggleString((usePin == true) ? 2 : 1, ENUM_FIELD_TYPES.USEPIN_TYPE, 0);

                    cmdPcdmis.PutText(cornerRadius.ToString(), ENUM_FIELD_TYPES.F_CORNER_RADIUS, 0);

                }
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }


            return (true);
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The result of toPcdmisCommand is not checked; the added command is returned whatever
            // the write did.
            Command autoArcSlotCmd = partProgram.Commands.Add(OBTYPE.CONTACT_SLOT_SQUARE_FEATURE, true);

            if (autoArcSlotCmd != null)
            {
                toPcdmisCommand(ref autoArcSlotCmd);
            }
            return autoArcSlotCmd;
        }

        public override int CompareTo(object obj)
        {
            if (obj is AutoSquareSlot)
            {
                AutoSquareSlot inSqrSlot = obj as AutoSquareSlot;
                // Doubles are compared with exact equality, so heights of 5.0 and 5.0000001 count
                // as different.
                if (base.CompareTo(obj as AutoBasicSlot) != 0 ||
                    (PunchVector as Vector).CompareTo(inSqrSlot.PunchVector) != 0 ||
                    (PinVector as Vector).CompareTo(inSqrSlot.PinVector) != 0 ||
                    slotMinMaxType != inSqrSlot.slotMinMaxType || theoHeight != inSqrSlot.TheoHeight ||
                    UsePin != inSqrSlot.UsePin ||
                    CornerRadius != inSqrSlot.CornerRadius)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }

            // Any object that is not an AutoSquareSlot is unequal.
            return -1;
        }

        public override void updateWithOffset(double x, double y, double z)
        {
            // This override adds no work of its own; only what the base updateWithOffset moves is
            // shifted.
            base.updateWithOffset(x, y, z);
        }

        /// <summary>
        /// Shifts this object in place by the offset while comparing and shifts it back before the
        /// call returns.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // With offset (10, 0, 0), the result is 0 only if obj equals this slot as
            // updateWithOffset(10, 0, 0) leaves it; the opposite call then restores the position.
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        public override Object Clone()
        {
            // Goes through the copy constructor, so the clone holds vectors from Vector.Clone
            // rather than this slot's instances.
            return new AutoSquareSlot(this);
        }
    }
}
