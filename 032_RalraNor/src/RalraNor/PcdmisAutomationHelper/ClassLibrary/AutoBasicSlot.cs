/*
 * Models a slot feature as an AutoRotor with extra slot data: theoretical, measured and target
 * slot direction vectors, theoretical and measured width and length, and a list of sample hits
 * with a parallel list of integer hit types. fromPcdmisCommand and toPcdmisCommand move these
 * values between the object and a PC-DMIS Command. Each runs the base class first and stops with
 * false if the base reports failure. Both walk the sample hits for PC-DMIS indices 1 to PermHits,
 * so before writing, the two lists must hold at least PermHits entries. For pattern matching,
 * CompareWithPatternTo shifts the object with updateWithOffset, compares it field by field with
 * CompareTo, then shifts it back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoBasicSlot : AutoRotor
    {
        /// <summary>
        /// Slot direction vector. The copy constructor casts it to Vector, so it must hold a Vector
        /// instance or copying throws InvalidCastException.
        /// </summary>
        private IVector theoAngleSlotVector;
        public IVector TheoAngleSlotVector
        {
            get { return theoAngleSlotVector; }
            set { theoAngleSlotVector = value; }
        }

        private double theoWidth;
        public double TheoWidth
        {
            get { return theoWidth; }
            set { theoWidth = value; }
        }

        private double theoLength;
        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }

        private IVector measAngleSlotVector;
        public IVector MeasAngleSlotVector
        {
            get { return measAngleSlotVector; }
            set { measAngleSlotVector = value; }
        }

        private double measWidth;
        public double MeasWidth
        {
            get { return measWidth; }
            set { measWidth = value; }
        }

        private double measLength;
        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }

        private IVector targetAngleSlotVector;
        public IVector TargetAngleSlotVector
        {
            get { return targetAngleSlotVector; }
            set { targetAngleSlotVector = value; }
        }

        /// <summary>
        /// Toggle values of the sample hits, kept in the same order as SampleHits, so index i in
        /// both lists refers to the same hit.
        /// </summary>
        private List<int> sampleHitsType;
        public List<int> SampleHitsType { get { return sampleHitsType; } set { sampleHitsType = value; } }

        private BasicHits sampleHits;
        public BasicHits SampleHits { get { return sampleHits; } set { sampleHits = value; } }

        /// <summary>
        /// Builds an empty slot. initialize gives every vector and list a fresh instance, so the
        /// other methods can read them without null checks.
        /// </summary>
        public AutoBasicSlot() :
            base()
        {
            initialize();
        }

        /// <summary>
        /// The bool from fromPcdmisCommand is discarded. If reading fails, the object keeps
        /// whatever was assigned before the failure, on top of the initialize defaults.
        /// </summary>
        public AutoBasicSlot(Command cmdPcdmis) :
            base()
        {
            initialize();
            this.fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Deep copy: vectors and sample hits are cloned, and the type list is rebuilt item by
        /// item. Changing the copy, for example through updateWithOffset, therefore leaves
        /// inputSlot untouched.
        /// </summary>
        public AutoBasicSlot(AutoBasicSlot inputSlot) :
            base(inputSlot)
        {
            theoAngleSlotVector = ((Vector)inputSlot.TheoAngleSlotVector).Clone() as Vector;
            measAngleSlotVector = ((Vector)inputSlot.MeasAngleSlotVector).Clone() as Vector;
            targetAngleSlotVector = ((Vector)inputSlot.TargetAngleSlotVector).Clone() as Vector;
            sampleHitsType = new List<int>();
            foreach (var item in inputSlot.SampleHitsType)
            {
                sampleHitsType.Add(item);
            }
            sampleHits = (inputSlot.SampleHits.Clone() as BasicHits);
            theoWidth = inputSlot.TheoWidth;
            theoLength = inputSlot.TheoLength;
            measWidth = inputSlot.MeasWidth;
            measLength = inputSlot.MeasLength;
        }

        private void initialize()
        {
            theoAngleSlotVector = new Vector();
            measAngleSlotVector = new Vector();
            targetAngleSlotVector = new Vector();
            sampleHitsType = new List<int>();
            sampleHits = new BasicHits();
        }

        /// <summary>
        /// Reads the base fields first, then the slot vectors, sizes and sample hits. Returns false
        /// if the base fails or if any conversion or PC-DMIS call throws. Fields assigned before a
        /// throw keep their new values, so a false result can leave the object partly updated.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            try
            {
                if (base.fromPcdmisCommand(cmdPcdmis) == false)
                    return false;
                this.theoAngleSlotVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SLOTVEC_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SLOTVEC_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SLOTVEC_K, 0)));
                this.theoWidth = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_WIDTH, 0));
                this.theoLength = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0));
                this.measAngleSlotVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0)));
                this.measWidth = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_WIDTH, 0));
                this.measLength = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0));
                this.targetAngleSlotVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGSLOT_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGSLOT_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGSLOT_K, 0)));
                // The loop runs PermHits times and fills SampleHitsType and SampleHits after
                // clearing them, so calling this twice on the same object does not double the
                // lists.
                SampleHitsType.Clear();
                SampleHits.Clear();
                // PC-DMIS sample hit fields are addressed from 1, hence i + 1. With PermHits 3,
                // the reads use indices 1, 2 and 3.
                for (int i = 0; i < PermHits; i++)
                {
                    // The toggle index is written back unchanged by SetToggleString.
                    SampleHitsType.Add(cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1));
                    // Each BasicHit gets the theoretical point and direction plus the measured
                    // point; the last three constructor arguments are passed as zero.
                    SampleHits.Add(new RalraNor.PcdmisAutomationHelper.ClassLibrary.BasicHit(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1)), 0, 0, 0));
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Mirrors fromPcdmisCommand field for field, writing each double with ToString. Nothing
        /// here is written if the base write fails. A list shorter than PermHits throws inside the
        /// loop; the throw is caught and the method returns false, with the earlier fields already
        /// written.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmdPcdmis) == true)
                {
                    cmdPcdmis.PutText(theoAngleSlotVector.I.ToString(), ENUM_FIELD_TYPES.SLOTVEC_I, 0);
                    cmdPcdmis.PutText(theoAngleSlotVector.J.ToString(), ENUM_FIELD_TYPES.SLOTVEC_J, 0);
                    cmdPcdmis.PutText(theoAngleSlotVector.K.ToString(), ENUM_FIELD_TYPES.SLOTVEC_K, 0);
                    cmdPcdmis.PutText(theoWidth.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_WIDTH, 0);
                    cmdPcdmis.PutText(theoLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0);
                    cmdPcdmis.PutText(measAngleSlotVector.I.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0);
                    cmdPcdmis.PutText(measAngleSlotVector.J.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0);
                    cmdPcdmis.PutText(measAngleSlotVector.K.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0);
                    cmdPcdmis.PutText(measWidth.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_WIDTH, 0);
                    cmdPcdmis.PutText(measLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
                    cmdPcdmis.PutText(targetAngleSlotVector.I.ToString(), ENUM_FIELD_TYPES.TARGSLOT_I, 0);
                    cmdPcdmis.PutText(targetAngleSlotVector.J.ToString(), ENUM_FIELD_TYPES.TARGSLOT_J, 0);
                    cmdPcdmis.PutText(targetAngleSlotVector.K.ToString(), ENUM_FIELD_TYPES.TARGSLOT_K, 0);
                    for (int i = 0; i < PermHits; i++)
                    {
                        // Entry i of SampleHitsType and SampleHits goes to PC-DMIS index i + 1,
                        // matching the indices used when reading.
                        cmdPcdmis.SetToggleString(SampleHitsType[i], ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1);
                        cmdPcdmis.PutText(SampleHits[i].MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1);
                    }
                }
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Equality test only: returns 0 when the base part and every slot field match, otherwise
        /// -1, never a positive value, so it gives no ordering. Doubles are compared with exact !=,
        /// so values that differ only by rounding count as different.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoBasicSlot)
            {
                AutoBasicSlot slot = obj as AutoBasicSlot;
                if (base.CompareTo(obj as AutoRotor) != 0)
                    return -1;
                if ((this.TheoAngleSlotVector as Vector).CompareTo(slot.TheoAngleSlotVector) != 0)
                    return -1;
                if ((this.MeasAngleSlotVector as Vector).CompareTo(slot.MeasAngleSlotVector) != 0)
                    return -1;
                if ((this.TargetAngleSlotVector as Vector).CompareTo(slot.TargetAngleSlotVector) != 0)
                    return -1;
                if (this.TheoWidth != slot.TheoWidth)
                    return -1;
                if (this.MeasWidth != slot.MeasWidth)
                    return -1;
                if (this.TheoLength != slot.TheoLength)
                    return -1;
                if (this.MeasLength != slot.MeasLength)
                    return -1;
                // Only the type counts are checked here. The type values themselves are compared
                // index by index below, after the hits.
                if (this.SampleHitsType.Count != slot.SampleHitsType.Count)
                    return -1;
                if (this.SampleHits.CompareTo(slot.SampleHits) != 0)
                    return -1;
                for (int i = 0; i < this.SampleHits.Count; i++) 
                {
                    if (this.sampleHitsType[i] != slot.SampleHitsType[i])
                        return -1;
                }
                return 0;
            }
            else
                return -1;
        }

        /// <summary>
        /// Translates the base feature and the theoretical and measured points of every sample hit.
        /// Hit directions and the slot vectors are not changed, since a shift does not turn them.
        /// Example: offset (1, 0, -2) moves a theoretical point (10, 5, 3) to (11, 5, 1).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
            for (int i = 0; i < this.SampleHits.Count; i++)
            {
                this.SampleHits[i].TheoHit.Point.X += x;
                this.SampleHits[i].TheoHit.Point.Y += y;
                this.SampleHits[i].TheoHit.Point.Z += z;
                this.SampleHits[i].MeasHit.Point.X += x;
                this.SampleHits[i].MeasHit.Point.Y += y;
                this.SampleHits[i].MeasHit.Point.Z += z;
            }
        }

        /// <summary>
        /// This shifts this object in place before comparing and shifts it back afterwards, so
        /// the offset does not stay applied.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            this.updateWithOffset(x, y, z);
            // obj is compared unshifted against this shifted object, so 0 means obj equals this
            // slot moved by (x, y, z).
            int result = this.CompareTo(obj);
            this.updateWithOffset(-x, -y, -z);
            return result;
        }

        /// <summary>
        /// Returns a deep copy through the copy constructor.
        /// </summary>
        public override object Clone()
        {
            return new AutoBasicSlot(this);
        }
    }
}
