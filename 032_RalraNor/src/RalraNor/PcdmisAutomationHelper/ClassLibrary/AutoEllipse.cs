/*
 * Holds the data of a contact ellipse feature command from the PCDLRN automation library as plain
 * fields: theoretical and measured length and width, three slot vectors, and a list of sample hits
 * with one hit-type value each. fromPcdmisCommand checks the command type, sets the hit counts,
 * lets the inherited AutoRotor read its data, and then reads the ellipse fields as text.
 * toPcdmisCommand writes in the same order, base first. CreateCommand adds a new ellipse command
 * to a part program and fills it through toPcdmisCommand. CompareTo and CompareWithPatternTo test
 * for equality, and Clone builds a new object through the copy constructor.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class AutoEllipse : AutoRotor
    {
        Double theoLength;
        Double theoWidth;
        IVector theoSlotVector;

        Double measLength;
        Double measWidth;
        IVector measSlotVector;

        IVector targetSlotVector;

        /// <summary>
        /// Parallel to sampleHits: entry i is the toggle value for sample hit i. Both reading and
        /// writing use the same index for the two lists.
        /// </summary>
        HitsType       sampleHitsType;
        BasicHits sampleHits;

        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }

        public double TheoWidth
        {
            get { return theoWidth; }
            set { theoWidth = value; }
        }

        public IVector TheoSlotVector
        {
            get { return theoSlotVector; }
            set { theoSlotVector = value; }
        }

        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }

        public double MeasWidth
        {
            get { return measWidth; }
            set { measWidth = value; }
        }

        public IVector MeasSlotVector
        {
            get { return measSlotVector; }
            set { measSlotVector = value; }
        }

        public IVector TargetSlotVector
        {
            get { return targetSlotVector; }
            set { targetSlotVector = value; }
        }

        public HitsType SampleHitsType
        {
            get { return sampleHitsType; }
            set { sampleHitsType = value; }
        }

        public BasicHits SampleHits
        {
            get { return sampleHits; }
            set { sampleHits = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            // A new list is built on every get, so a caller that changes it does not change what
            // later calls return.
            get { return new List<OBTYPE> { OBTYPE.CONTACT_ELLIPSE_FEATURE }; }
        }

        public AutoEllipse()
        {
            // Creates empty vectors and lists so that no field is null. Lengths and widths stay 0.
            initialize();
        }

        public AutoEllipse(Command cmdPcdmis)
        {
            // The result of fromPcdmisCommand is ignored. If the command has the wrong type or a
            // field fails to parse, the object keeps the defaults or the values read up to the
            // failure.
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }

        public AutoEllipse(AutoEllipse inputEllipse)
            :base(inputEllipse)
        {
            theoLength = inputEllipse.TheoLength;
            theoWidth = inputEllipse.TheoWidth;
            measLength = inputEllipse.MeasLength;
            measWidth = inputEllipse.MeasWidth;
            // The vectors and the sample hits are cloned instead of shared, and the type list is
            // rebuilt item by item. Because initialize is not called here, every field has to be
            // assigned in this constructor.
            theoSlotVector = (inputEllipse.TheoSlotVector as Vector).Clone() as Vector;
            measSlotVector = (inputEllipse.MeasSlotVector as Vector).Clone() as Vector;
            targetSlotVector = (inputEllipse.TargetSlotVector as Vector).Clone() as Vector;

            sampleHitsType = new HitsType();
            foreach(int hitType in inputEllipse.SampleHitsType)
            {
                sampleHitsType.Add(hitType);
            }

            sampleHits = inputEllipse.SampleHits.Clone() as BasicHits;
        }
      
        void initialize()
        {
            theoSlotVector = new Vector();
            measSlotVector = new Vector();
            targetSlotVector = new Vector();

            sampleHitsType = new HitsType();

            sampleHits = new BasicHits();
        }

        public override Boolean fromPcdmisCommand(Command cmdPcdmis)
        {
            //make sure the command has the right type
            if (cmdPcdmis.Type != OBTYPE.CONTACT_ELLIPSE_FEATURE)
                return false;

            try
            {
                // The hit count is parsed and stored in HitsNum and BasicHitsNum before
                // base.fromPcdmisCommand runs, so these values are already set while the base
                // reads. Text that is not a number throws FormatException, which the catch below
                // turns into false.
                HitsNum = Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.N_HITS));
                BasicHitsNum = HitsNum;
                if (!base.fromPcdmisCommand(cmdPcdmis))
                    return false;

                //Double size
                theoLength = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_LENGTH));
                theoWidth = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_WIDTH));

                theoSlotVector = new Vector(
                         Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SLOTVEC_I)),
                         Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SLOTVEC_J)),
                         Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SLOTVEC_K)));

                measLength = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH));
                measWidth = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_WIDTH));

                measSlotVector = new Vector(
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_I)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_J)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SLOTVEC_K)));

                targetSlotVector = new Vector(
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGSLOT_I)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGSLOT_J)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGSLOT_K)));



                // Both lists are cleared before they are refilled, so a second read replaces the
                // old hits and does not add to them. If an exception occurs inside this loop, the
                // lists keep only the hits read before it.
                sampleHitsType.Clear();
                sampleHits.Clear();
                // The inherited PermHits sets the loop count. The command's field indexes start at
                // 1, hence i + 1.
                for (int i = 0; i < PermHits; i++)
                {
                    sampleHitsType.Add(cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1));

                    sampleHits.Add(new BasicHit(
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1)),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1)),
                        0d, 0d, 0d)); //PCDMIS shows deviation as zeros always. Ignore our calculation
                }
            }
            catch (Exception)
            {
                // Any failure after the type check returns false. Fields assigned before the
                // failure keep their new values and are not rolled back.
                return false;
            }

            return true;
        }

        public override Boolean toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                // The base writes its own fields first. If it reports failure, none of the ellipse
                // fields are written.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    //Double size
                    cmdPcdmis.PutText(theoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH);
                    cmdPcdmis.PutText(theoWidth.ToString(), ENUM_FIELD_TYPES.THEO_WIDTH);
                    cmdPcdmis.PutText(theoSlotVector.I.ToString(), ENUM_FIELD_TYPES.SLOTVEC_I);
                    cmdPcdmis.PutText(theoSlotVector.J.ToString(), ENUM_FIELD_TYPES.SLOTVEC_J);
                    cmdPcdmis.PutText(theoSlotVector.K.ToString(), ENUM_FIELD_TYPES.SLOTVEC_K);

                    cmdPcdmis.PutText(measLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH);
                    cmdPcdmis.PutText(measWidth.ToString(), ENUM_FIELD_TYPES.MEAS_WIDTH);

                    cmdPcdmis.PutText(measSlotVector.I.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_I);
                    cmdPcdmis.PutText(measSlotVector.J.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_J);
                    cmdPcdmis.PutText(measSlotVector.K.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_K);

                    cmdPcdmis.PutText(targetSlotVector.I.ToString(), ENUM_FIELD_TYPES.TARGSLOT_I);
                    cmdPcdmis.PutText(targetSlotVector.J.ToString(), ENUM_FIELD_TYPES.TARGSLOT_J);
                    cmdPcdmis.PutText(targetSlotVector.K.ToString(), ENUM_FIELD_TYPES.TARGSLOT_K);


                    // Indexes both lists up to PermHits. If either list has fewer entries, the
                    // exception is caught and false is returned, but the fields already written
                    // stay in the command.
                    for (int i = 0; i < PermHits; i++)
                    {
                        // The stored toggle index from a read is passed back as the toggle value,
                        // not the "Basic Hit" text.
                        cmdPcdmis.SetToggleString(sampleHitsType[i], ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1);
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

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The new command is written through toPcdmisCommand, but its result is not checked.
            // The caller receives the command even when only some fields were written, and
            // receives null when Add returns null.
            Command cmdRtn = partProgram.Commands.Add(OBTYPE.CONTACT_ELLIPSE_FEATURE, true);

            if (cmdRtn != null)
            {
                this.toPcdmisCommand(ref cmdRtn);
            }

            return cmdRtn;
        }

        public override int CompareTo(Object obj)
        {
            // Returns only 0 or -1, never a positive value, so this method tests equality and does
            // not define an order. A different type, or any field that differs, gives -1.
            if (obj is AutoEllipse)
            {
                AutoEllipse inputCircle = obj as AutoEllipse;

                // Doubles are compared with exact equality. For example, a theoWidth of 10.0
                // against 10.0001 gives -1. The vectors, the hit-type list and the hit list are
                // compared through their own CompareTo, and only a result of 0 counts as equal.
                if (base.CompareTo(obj as AutoRotor) != 0
                    || theoLength != inputCircle.TheoLength
                    || theoWidth != inputCircle.TheoWidth
                    || (theoSlotVector as Vector).CompareTo(inputCircle.TheoSlotVector) != 0
                    || measLength != inputCircle.MeasLength
                    || measWidth != inputCircle.MeasWidth
                    || (measSlotVector as Vector).CompareTo(inputCircle.MeasSlotVector) != 0
                    || (targetSlotVector as Vector).CompareTo(inputCircle.TargetSlotVector) != 0
                    || sampleHitsType.CompareTo(inputCircle.SampleHitsType) != 0
                    || sampleHits.CompareTo(inputCircle.SampleHits) != 0)
                    return -1;


                return 0;

            }

            return -1;
        }

        public override void updateWithOffset(double x, double y, double z)
        {
            // The base shifts its own data. Here the theoretical and measured points of each
            // sample hit move by the same offset, and the hit vectors stay unchanged. For example,
            // a point at (1, 2, 3) with offset (10, 0, -1) becomes (11, 2, 2).
            base.updateWithOffset(x, y, z);
            // The loop runs over SampleHits.Count instead of PermHits, so every stored hit is
            // shifted, however many the command reported.
            for (int i = 0; i < SampleHits.Count; i++)
            {
                SampleHits[i].TheoHit.Point.X += x;
                SampleHits[i].TheoHit.Point.Y += y;
                SampleHits[i].TheoHit.Point.Z += z;
                SampleHits[i].MeasHit.Point.X += x;
                SampleHits[i].MeasHit.Point.Y += y;
                SampleHits[i].MeasHit.Point.Z += z;
            }
        }

        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // A copy is shifted and compared, so this object itself keeps its coordinates.
            AutoEllipse shifted = new AutoEllipse(this);
            // Only the copy is shifted; obj is compared as it is. A result of 0 therefore means
            // that obj equals this ellipse moved by (x, y, z). For example, an ellipse whose hits
            // are at (0, 0, 0) matches an otherwise equal one with hits at (5, 0, 0) when x is 5.
            shifted.updateWithOffset(x, y, z);

            return shifted.CompareTo(obj);
        }

        public override object Clone()
        {
            return new AutoEllipse(this);
        }
    }
}
