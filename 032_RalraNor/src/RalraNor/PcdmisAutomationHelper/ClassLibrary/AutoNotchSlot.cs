/*
 * Models a notch-slot contact feature built on AutoBasicSlot, which supplies the basic hits, their
 * types and the base slot fields. The hit count is fixed at four. Every constructor sets
 * BasicHitsNum and totalHitsNum to 4, and fromPcdmisCommand sets BasicHitsNum again before the
 * base read, so the base reads that many hits. Beyond the base fields, only one indent is stored.
 * toPcdmisCommand also writes each basic hit's type, theoretical point and vector, and measured
 * point into the command.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoNotchSlot : AutoBasicSlot
    {
        /// <summary>
        /// Read from and written to F_INDENT field 1 only.
        /// </summary>
        private double indent;
        private int totalHitsNum;      //total 4 notch slot hits          

        public double Indent
        {
            get
            {
                return indent;
            }
            set
            {
                indent = value;
            }
        }

        /// <summary>
        /// Read-only; set to 4 by the two constructors that do not copy, and taken from the source
        /// by the copy constructor.
        /// </summary>
        public int TotalHitsNum
        {
            get
            {
                return totalHitsNum;
            }
        }


        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.CONTACT_SLOT_NOTCH_FEATURE };
            }
        }

        #region CONSTRUCTOR

        public AutoNotchSlot()
        {
            // This chained assignment makes both the base hit count and this count 4.
            BasicHitsNum = totalHitsNum = 4;
        }

        public AutoNotchSlot(Command cmdPcdmis)
        {
            BasicHitsNum = totalHitsNum = 4;
            // The bool result of the read is discarded.
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Creates the copy of the notch slot
        /// </summary>
        /// <param name="inputNotchSlot"></param>
        public AutoNotchSlot(AutoNotchSlot inputNotchSlot) : base(inputNotchSlot)
        {            
            indent = inputNotchSlot.Indent;          
            // Keeps the base hit count in step with the copied total.
            BasicHitsNum = totalHitsNum = inputNotchSlot.TotalHitsNum;
        }

        #endregion

        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if(cmdPcdmis.Type != OBTYPE.CONTACT_SLOT_NOTCH_FEATURE)
            {
                return false;
            }
            
            try
            {
                //four existing basic hits for Notch Slot
                BasicHitsNum = totalHitsNum;              
              
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    return false;
                }

                // A non-numeric indent throws, and the method returns false after the base fields
                // were already read.
                indent = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_INDENT, 1));
            }            
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Pcdmis will fill the missing field automatically nothing is required to update
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns></returns>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                //fill the command with basic slot values
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    cmdPcdmis.PutText(indent.ToString(), ENUM_FIELD_TYPES.F_INDENT, 1);
                    // Loops over BasicHits.Count rather than a fixed four, writing each hit at
                    // 1-based index hit + 1. BasicHitsType needs at least as many entries, or
                    // indexing throws and the method returns false.
                    for (int hit = 0; hit < BasicHits.Count; hit++)
                    {
                        cmdPcdmis.SetToggleString(BasicHitsType[hit], ENUM_FIELD_TYPES.HIT_TYPE, hit + 1);

                        cmdPcdmis.PutText(BasicHits[hit].TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X, hit + 1);
                        cmdPcdmis.PutText(BasicHits[hit].TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, hit + 1);
                        cmdPcdmis.PutText(BasicHits[hit].TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, hit + 1);

                        cmdPcdmis.PutText(BasicHits[hit].TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, hit + 1);
                        cmdPcdmis.PutText(BasicHits[hit].TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, hit + 1);
                        cmdPcdmis.PutText(BasicHits[hit].TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, hit + 1);

                        // Only the measured point is written for each hit; no measured vector
                        // fields are set here.
                        cmdPcdmis.PutText(BasicHits[hit].MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X, hit + 1);
                        cmdPcdmis.PutText(BasicHits[hit].MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y, hit + 1);
                        cmdPcdmis.PutText(BasicHits[hit].MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z, hit + 1);              
                        
                    }

                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Returns the command from Add whether or not the write succeeded; null from Add
            // passes straight through.
            Command cmd = partProgram.Commands.Add(OBTYPE.CONTACT_SLOT_NOTCH_FEATURE, true);
            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        /// <summary>
        /// Slot Notch compare.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(Object obj)
        {
            // Returns 0 when the base slot comparison matches and the indents agree within 1e-5,
            // so 0.5 and 0.500006 match; returns -1 otherwise.
            if (obj is AutoNotchSlot)
            {
                AutoNotchSlot inputSlotNotch = obj as AutoNotchSlot;

                if (base.CompareTo(obj as AutoBasicSlot) != 0)
                {
                    return -1;
                }

                if (Math.Abs(Indent - inputSlotNotch.Indent) > 1e-5)
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }

        public override void updateWithOffset(Double x, Double y, Double z)
        {
            // Adds nothing beyond the base shift; the indent is not offset.
            base.updateWithOffset(x, y, z);
        }

        public override Int32 CompareWithPatternTo(Object obj, Double x, Double y, Double z)
        {
            // The offset is applied to this instance itself before comparing and removed
            // afterwards, so the call leaves this feature's state as it was.
            updateWithOffset(x, y, z);
            int result = CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        public override object Clone()
        {
            // Copies through the copy constructor, which keeps the hit count.
            return new AutoNotchSlot(this);
        }
    }
}
