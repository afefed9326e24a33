/*
 * Models a sphere feature as an AutoRotor with a row count, a fixed number of sample hits with
 * their hit types, and two start and two end angles. Only PC-DMIS contact sphere commands are
 * handled: fromPcdmisCommand rejects other types, CreateCommand adds that type to a part program,
 * and toPcdmisCommand fills it. Sample hits are read and written for sampleHistNum entries, 4
 * unless changed, rather than PermHits. CompareWithPatternTo shifts the object with
 * updateWithOffset, compares it with CompareTo, and shifts it back.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoSphere : AutoRotor
    {
        private int rowsNum;
        public int RowsNum { get { return rowsNum; } set { rowsNum = value; } }

        /// <summary>
        /// Number of sample hits read and written. It is set to 4 here and again by initialize, and
        /// the copy constructor copies it.
        /// </summary>
        private int sampleHistNum = 4;

        public int SampleHistNum
        {
            get { return sampleHistNum; }
            set { sampleHistNum = value; }
        }

        private HitsType sampleHitsType;
        public HitsType SampleHitsType { get { return sampleHitsType; } set { sampleHitsType = value; } }

        private BasicHits sampleHits;
        public BasicHits SampleHits { get { return sampleHits; } set { sampleHits = value; } }

        private double endAngle1;
        public double EndAngle1 { get { return endAngle1; } set { endAngle1 = value; } }

        private double endAngle2;
        public double EndAngle2 { get { return endAngle2; } set { endAngle2 = value; } }

        private double startAngle1;
        public double StartAngle1 { get { return startAngle1; } set { startAngle1 = value; } }

        private double startAngle2;
        public double StartAngle2 { get { return startAngle2; } set { startAngle2 = value; } }

        /// <summary>
        /// Builds a new single-entry list on each get, so callers may change it without affecting
        /// later reads.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>()
                {
                    OBTYPE.CONTACT_SPHERE_FEATURE
                };
            }
        }

        public AutoSphere() :
            base()
        {
            initialize();
        }

        /// <summary>
        /// The bool from fromPcdmisCommand is ignored. A non-sphere command leaves the object with
        /// only the initialize defaults.
        /// </summary>
        public AutoSphere(Command cmdPcdmis) :
            base()
        {
            initialize();
            this.fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Deep copy: hit types and sample hits are cloned, so shifting the copy leaves inputSphere
        /// unchanged.
        /// </summary>
        public AutoSphere(AutoSphere inputSphere) :
            base(inputSphere)
        {
            sampleHitsType = inputSphere.SampleHitsType.Clone() as HitsType;
            sampleHits = inputSphere.SampleHits.Clone() as BasicHits;
            rowsNum = inputSphere.RowsNum;
            sampleHistNum = inputSphere.SampleHistNum;
            endAngle1 = inputSphere.EndAngle1;
            endAngle2 = inputSphere.EndAngle2;
            startAngle1 = inputSphere.StartAngle1;
            startAngle2 = inputSphere.StartAngle2;
        }

        private void initialize()
        {
            sampleHitsType = new HitsType();
            sampleHits = new BasicHits();
            sampleHistNum = 4;
        }

        /// <summary>
        /// The type check sits outside the try, so a wrong command type returns false before any
        /// field changes.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CONTACT_SPHERE_FEATURE)
                return false;
            try
            {
                // HitsNum and BasicHitsNum are taken from N_HITS before the base read runs, and
                // they stay changed even if the base read then fails. Convert.ToInt16 throws
                // OverflowException for values outside -32768..32767, which also ends in false.
                this.HitsNum = Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0));
                this.BasicHitsNum = this.HitsNum;
                if (base.fromPcdmisCommand(cmdPcdmis) == false)
                    return false;
                this.RowsNum = Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_ROWS, 0));
                this.SampleHitsType.Clear();
                this.SampleHits.Clear();
                // Reads sample hits after clearing both lists. With the default 4, this reads
                // indices 1, 2, 3 and 4, whatever PermHits holds.
                for (int i = 0; i < sampleHistNum; i++)
                {
                    this.SampleHitsType.Add(cmdPcdmis.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1));
                    // Each BasicHit gets the theoretical point and direction plus the measured
                    // point; the last three constructor arguments are zero.
                    this.SampleHits.Add(new RalraNor.PcdmisAutomationHelper.ClassLibrary.BasicHit(Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1)), 0, 0, 0));
                }
                // Angles go through Convert.ToDouble, matching the double angle properties.
                this.StartAngle1 = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.START_ANG, 1));
                // START_ANG and END_ANG each hold two values, read at field indices 1 and 2.
                this.StartAngle2 = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.START_ANG, 2));
                this.EndAngle1 = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.END_ANG, 1));
                this.EndAngle2 = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.END_ANG, 2));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Writes the base fields, then the row count, the PERM_HITS toggle, sampleHistNum sample
        /// hits and the four angles. Both lists must hold at least sampleHistNum entries. Otherwise
        /// the loop throws, and the method returns false with the earlier fields already written.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmdPcdmis) == true)
                {
                    cmdPcdmis.PutText(this.RowsNum.ToString(), ENUM_FIELD_TYPES.N_ROWS, 0);
                    // Toggle value is 1 when PermHits is 0 and 2 for any other count; for example,
                    // PermHits 3 gives 2.
                    cmdPcdmis.SetToggleString((PermHits == 0) ? 1 : 2, ENUM_FIELD_TYPES.PERM_HITS, 0);
                    for (int i = 0; i < sampleHistNum; i++)
                    {
                        cmdPcdmis.SetToggleString(this.SampleHitsType[i], ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1);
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
                    // Angles are written end first, then start, while reading takes start first.
                    // Each field index still pairs with the same property in both directions.
                    cmdPcdmis.PutText(endAngle1.ToString(), ENUM_FIELD_TYPES.END_ANG, 1);
                    cmdPcdmis.PutText(endAngle2.ToString(), ENUM_FIELD_TYPES.END_ANG, 2);
                    cmdPcdmis.PutText(startAngle1.ToString(), ENUM_FIELD_TYPES.START_ANG, 1);
                    cmdPcdmis.PutText(startAngle2.ToString(), ENUM_FIELD_TYPES.START_ANG, 2);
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
        /// Adds a contact sphere command to the part program and fills it. The bool from
        /// toPcdmisCommand is not checked, so the command is returned even if filling failed. If
        /// Add returns null, null is returned.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.CONTACT_SPHERE_FEATURE, true);
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        /// <summary>
        /// Equality test only: returns 0 when the base part, row count, hit types, hits and all
        /// four angles match exactly, otherwise -1. Angles use exact !=, so 90 and 90.0000001 count
        /// as different.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoSphere)
            {
                AutoSphere slot = obj as AutoSphere;
                if (base.CompareTo(obj as AutoRotor) != 0)
                    return -1;
                if (this.RowsNum != slot.RowsNum)
                    return -1;
                if (this.SampleHitsType.CompareTo(slot.SampleHitsType) != 0)
                    return -1;
                if (this.SampleHits.CompareTo(slot.SampleHits) != 0)
                    return -1;
                if (this.StartAngle1 != slot.StartAngle1)
                    return -1;
                if (this.StartAngle2 != slot.StartAngle2)
                    return -1;
                if (this.EndAngle1 != slot.EndAngle1)
                    return -1;
                if (this.EndAngle2 != slot.EndAngle2)
                    return -1;
                return 0;
            }
            else
                return -1;
        }

        /// <summary>
        /// Moves the base feature and the theoretical and measured points of each sample hit by (x,
        /// y, z); hit directions and angles stay as they are. Example: offset (0, 2, 0) takes a
        /// measured point (1, 1, 1) to (1, 3, 1).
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
        /// This applies the offset to this object before comparing and removes it afterwards.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            this.updateWithOffset(x, y, z);
            // obj stays unshifted, so a result of 0 means obj equals this sphere moved by (x, y,
            // z).
            int result = this.CompareTo(obj);
            this.updateWithOffset(-x, -y, -z);
            return result;
        }

        public override object Clone()
        {
            // Returns a deep copy through the copy constructor.
            return new AutoSphere(this);
        }
    }
}
