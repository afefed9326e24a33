/*
 * Maps a contact polygon feature between a PC-DMIS command and plain fields, on top of the shared
 * AutoFeature data. fromPcdmisCommand reads the per-side hit count and the side count first and
 * sets the base totals from them. It then reads the base a second time before reading the slot
 * vectors, sizes, toggles and per-hit sample data. toPcdmisCommand writes the two counts before
 * the base and everything else after it. CreateCommand adds a new command to a part program and
 * fills it through toPcdmisCommand, while CompareTo, CompareWithPatternTo and Clone give equality
 * checks, offset matching and copies through the copy constructor.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// This class defines PC-DMIS IDMES polygon feature
    /// </summary>
    public class AutoPolygon : AutoFeature
    {
        /// <summary>
        /// The three slot vectors need to be Vector instances, because the copy constructor casts
        /// each to Vector before cloning it and CompareTo casts the theoretical and target ones.
        /// </summary>
        private IVector theoSlotVector;
        private double theoDiam;
        private double measDiam;
        private IVector measSlotVector;
        private IVector targetSlotVector;
        private int sidesNum;
        private double cornerRadius;
        /// <summary>
        /// Holds one hit-type value per sample hit, index-aligned with sampleHits; permHits gives
        /// how many of each are read and written.
        /// </summary>
        private List<int> sampleHitsType;
        private BasicHits sampleHits;
        /// <summary>
        /// Number of sample hits, which bounds both the read loop and the write loop over
        /// sampleHitsType and sampleHits.
        /// </summary>
        private int permHits;
        /// <summary>
        /// Hits per side, not the total: fromPcdmisCommand sets BasicHitsNum to hitsNum * sidesNum
        /// only after both counts are read.
        /// </summary>
        private int hitsNum;
        private double depth;
        private bool enableReMeasure;
        private bool autoOnErrorType;
        /// <summary>
        /// These defaults stay in place when no command is read: inside circle, sample-hit method,
        /// hole finding disabled and read position on.
        /// </summary>
        private CircleTypeEnum circleType = CircleTypeEnum.IN;
        private SampleMethodEnum sampleMethod = SampleMethodEnum.SAMPLE_HITS;
        private FindHoleEnum findHole = FindHoleEnum.Disabled;
        private bool readPosition = true;

        public IVector TheoSlotVector { get => theoSlotVector; set => theoSlotVector = value; }
        public double TheoDiam { get => theoDiam; set => theoDiam = value; }
        public double MeasDiam { get => measDiam; set => measDiam = value; }
        public IVector MeasSlotVector { get => measSlotVector; set => measSlotVector = value; }
        public IVector TargetSlotVector { get => targetSlotVector; set => targetSlotVector = value; }
        /// <summary>
        /// Setting the side count also sets the base row count to the same value, so 6 sides gives
        /// 6 rows.
        /// </summary>
        public int SidesNum { get => sidesNum;
            set 
            {
                sidesNum = value;
                BasicRowNum = value;
            }
        }
        public double CornerRadius { get => cornerRadius; set => cornerRadius = value; }
        public List<int> SampleHitsType { get => sampleHitsType; set => sampleHitsType = value; }
        public BasicHits SampleHits { get => sampleHits; set => sampleHits = value; }
        /// <summary>
        /// Setting this makes BasicHitsNum equal to the per-side count; the product hitsNum *
        /// sidesNum is set only in fromPcdmisCommand, after this setter has run.
        /// </summary>
        public int HitsNum
        {
            get => hitsNum;
            set
            {
                hitsNum = value;
                BasicHitsNum = value;
            }
        }

        public double Depth { get => depth; set => depth = value; }
        public int PermHits { get => permHits; set => permHits = value; }
        public CircleTypeEnum CircleType { get => circleType; set => circleType = value; }
        public bool EnableReMeasure { get => enableReMeasure; set => enableReMeasure = value; }
        public SampleMethodEnum SampleMethod { get => sampleMethod; set => sampleMethod = value; }
        public FindHoleEnum FindHole { get => findHole; set => findHole = value; }
        public bool AutoOnErrorType { get => autoOnErrorType; set => autoOnErrorType = value; }
        public bool ReadPosition { get => readPosition; set => readPosition = value; }

        /// <summary>
        /// Builds a new single-entry list on each read, so a caller changing the list does not
        /// change what later reads return.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes { get => new List<OBTYPE>() { OBTYPE.CONTACT_POLYGON_FEATURE }; }

        /// <summary>
        /// Starts with empty vectors and hit lists so that the copy constructor and CompareTo find
        /// non-null members.
        /// </summary>
        public AutoPolygon()
        {
            initialize();
        }

        /// <summary>
        /// The result of fromPcdmisCommand is not kept; when the command is another type, the
        /// object keeps its initialize defaults, and when a read throws it keeps whatever fields
        /// were set before the failure.
        /// </summary>
        public AutoPolygon(Command cmdPcdmis)
        {
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Vectors and sample hits go through their Clone methods and the hit-type list is rebuilt
        /// element by element. Fields are assigned directly, so the SidesNum and HitsNum setters do
        /// not run, and BasicRowNum and BasicHitsNum come only from the base copy constructor.
        /// </summary>
        public AutoPolygon(AutoPolygon inputPolygon) : base(inputPolygon)
        {
            this.theoSlotVector = (inputPolygon.TheoSlotVector as Vector).Clone() as Vector;
            theoDiam = inputPolygon.TheoDiam;
            measDiam = inputPolygon.MeasDiam;
            measSlotVector = (inputPolygon.MeasSlotVector as Vector).Clone() as Vector;
            targetSlotVector = (inputPolygon.TargetSlotVector as Vector).Clone() as Vector;
            sidesNum = inputPolygon.SidesNum;
            cornerRadius = inputPolygon.CornerRadius;
            permHits = inputPolygon.PermHits;
            hitsNum = inputPolygon.HitsNum;
            depth = inputPolygon.Depth;
            circleType = inputPolygon.CircleType;
            this.enableReMeasure = inputPolygon.EnableReMeasure;
            this.sampleMethod = inputPolygon.SampleMethod;
            this.findHole = inputPolygon.FindHole;
            this.autoOnErrorType = inputPolygon.AutoOnErrorType;
            this.readPosition = inputPolygon.ReadPosition;
            this.sampleHitsType = new List<int>();
            foreach (int hitType in inputPolygon.SampleHitsType)
            {
                this.sampleHitsType.Add(hitType);
            }
            this.sampleHits = inputPolygon.SampleHits.Clone() as BasicHits;
        }

        /// <summary>
        /// Called by the default and command constructors but not by the copy constructor, which
        /// sets these members from its source instead.
        /// </summary>
        private void initialize()
        {
            theoSlotVector = new Vector();
            measSlotVector = new Vector();
            targetSlotVector = new Vector();
            sampleHitsType = new List<int>();
            sampleHits = new BasicHits();
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis)
        {
            // Any other command type is rejected before any field changes.
            if (cmdPcdmis.Type != OBTYPE.CONTACT_POLYGON_FEATURE)
                return false;

            try
            {
                if (base.fromPcdmisCommand(cmdPcdmis))
                {
                    // Both counts go through their property setters, which first set BasicHitsNum
                    // to the per-side count and BasicRowNum to the side count.
                    HitsNum = Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0));
                    SidesNum = Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_SIDES, 0));

                    // Replaces the per-side value with the total, so 3 hits on each of 6 sides
                    // gives 18.
                    BasicHitsNum = hitsNum * sidesNum;

                    // The base is read again now that BasicHitsNum and BasicRowNum hold this
                    // command's counts, so any base reading that depends on them sees the new
                    // values.
                    if (base.fromPcdmisCommand(cmdPcdmis))
                    {
                        theoSlotVector = new Vector(
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_I, 0)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_J, 0)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_K, 0)));

                        measSlotVector = new Vector(
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0)));

                        targetSlotVector = new Vector(
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_I, 0)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_J, 0)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_K, 0)));

                        theoDiam = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM, 0));
                        measDiam = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_DIAM, 0));
                        cornerRadius = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_CORNER_RADIUS, 0));
                        depth = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_DEPTH, 0));

                        // Only the exact text IN gives 2 and any other text gives 1;
                        // toPcdmisCommand writes the enum value back as a toggle index.
                        CircleType = (CircleTypeEnum)((cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0) == "IN") ? 2 : 1);
                        // Only the text NO turns re-measure off; the write side sends true as 2
                        // and false as 1.
                        EnableReMeasure = (cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.RMEAS_TYPE, 0) == "NO") ? false : true;
                        // The toggle index is cast straight to the enum and written back
                        // unchanged, so enum values and toggle indices are used as the same
                        // numbers.
                        FindHole = (FindHoleEnum)cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.FINDHOLE_TYPE, 0);
                        string method = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                        // The text SAMPLE_HITS maps to 1 and anything else maps to 2; the write
                        // side sends the enum value as the toggle index.
                        SampleMethod = (SampleMethodEnum)((method.Equals("SAMPLE_HITS")) ? 1 : 2);
                        // Toggle 1 reads as false and any other value reads as true, and the write
                        // side turns false into 1 and true into 2, so a toggle of 0 or 3 comes
                        // back as 2.
                        AutoOnErrorType = (cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0) == 1) ? false : true;
                        ReadPosition = (cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.READPOS_TYPE, 0) == 1) ? false : true;

                        // PermHits sets how many per-hit types and hits are read; both lists are
                        // cleared first, so repeated reads do not append.
                        PermHits = Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.PERM_HITS, 0));
                        SampleHitsType.Clear();
                        sampleHits.Clear();
                        // Per-hit fields are 1-based in the command, so list entry counter comes
                        // from command index counter + 1; PermHits 3 reads indices 1 to 3.
                        for (int counter = 0; counter < PermHits; counter++)
                        {
                            SampleHitsType.Add(cmdPcdmis.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, counter + 1));

                            // The last three BasicHit arguments are zero, so those parts of each
                            // hit are not taken from the command; toPcdmisCommand likewise writes
                            // only the theoretical point and vector and the measured point.
                            sampleHits.Add(new BasicHit(
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, counter + 1)),
                                Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, counter + 1)),
                                0.0, 0.0, 0.0));
                        }
                    }
                    else
                        return false;
                }
                else
                    return false;
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // An exception at any step returns false, and fields already put into the command stay
            // there.
            try
            {
                // The side and per-side counts go into the command before the base write, so the
                // command already holds them when base.toPcdmisCommand runs.
                cmdPcdmis.PutText(sidesNum.ToString(), ENUM_FIELD_TYPES.N_SIDES, 0);
                cmdPcdmis.PutText(hitsNum.ToString(), ENUM_FIELD_TYPES.N_HITS, 0);
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    cmdPcdmis.PutText(theoSlotVector.I.ToString(), ENUM_FIELD_TYPES.SLOTVEC_I, 0);
                    cmdPcdmis.PutText(theoSlotVector.J.ToString(), ENUM_FIELD_TYPES.SLOTVEC_J, 0);
                    cmdPcdmis.PutText(theoSlotVector.K.ToString(), ENUM_FIELD_TYPES.SLOTVEC_K, 0);
                    cmdPcdmis.PutText(measSlotVector.I.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0);
                    cmdPcdmis.PutText(measSlotVector.J.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0);
                    cmdPcdmis.PutText(measSlotVector.K.ToString(), ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0);
                    cmdPcdmis.PutText(targetSlotVector.I.ToString(), ENUM_FIELD_TYPES.TARGSLOT_I, 0);
                    cmdPcdmis.PutText(targetSlotVector.J.ToString(), ENUM_FIELD_TYPES.TARGSLOT_J, 0);
                    cmdPcdmis.PutText(targetSlotVector.K.ToString(), ENUM_FIELD_TYPES.TARGSLOT_K, 0);
                    cmdPcdmis.PutText(theoDiam.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
                    cmdPcdmis.PutText(measDiam.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);
                    cmdPcdmis.PutText(cornerRadius.ToString(), ENUM_FIELD_TYPES.F_CORNER_RADIUS, 0);
                    cmdPcdmis.PutText(depth.ToString(), ENUM_FIELD_TYPES.F_DEPTH, 0);
                    // Toggle fields take an index: enum casts pass the enum value, and the
                    // booleans map false to 1 and true to 2, mirroring the read side.
                    cmdPcdmis.SetToggleString((int)CircleType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                    cmdPcdmis.SetToggleString(EnableReMeasure ? 2 : 1, ENUM_FIELD_TYPES.RMEAS_TYPE, 0);
                    cmdPcdmis.SetToggleString((int)FindHole, ENUM_FIELD_TYPES.FINDHOLE_TYPE, 0);
                    cmdPcdmis.SetToggleString((int)SampleMethod, ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                    cmdPcdmis.SetToggleString(AutoOnErrorType ? 2 : 1, ENUM_FIELD_TYPES.AUTO_ONERROR_TYPE, 0);
                    cmdPcdmis.SetToggleString(ReadPosition ? 2 : 1, ENUM_FIELD_TYPES.READPOS_TYPE, 0);
                    // Indexes SampleHitsType and sampleHits PermHits times, so both need at least
                    // PermHits entries; a shorter hit-type list makes the list index throw and the
                    // method return false.
                    for (int counter = 0; counter < PermHits; counter++)
                    {
                        cmdPcdmis.SetToggleString((int)SampleHitsType[counter], PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].MeasHit.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].MeasHit.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].MeasHit.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, counter + 1);
                    }
                    // PERM_HITS is put only after all the per-hit fields have been written.
                    cmdPcdmis.PutText(PermHits.ToString(), ENUM_FIELD_TYPES.PERM_HITS, 0);
                }
                else
                    return false;
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The new command is filled through toPcdmisCommand without checking its result, so
            // the returned command holds whatever fields were written before any failure; null
            // comes back only when Add gives null.
            Command command = partProgram.Commands.Add(OBTYPE.CONTACT_POLYGON_FEATURE, true);

            if (command != null)
                toPcdmisCommand(ref command);

            return command;
        }

        /// <summary>
        /// Works as an equality test only: it returns 0 when the base and every listed polygon
        /// field match and -1 otherwise, never 1, so it gives no ordering; a non-polygon argument
        /// gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoPolygon)
            {
                AutoPolygon polygon = obj as AutoPolygon;

                // Doubles are compared exactly, so 10.0 and 10.0000001 count as different;
                // measSlotVector, SampleHitsType and SampleHits are not part of the check.
                if (base.CompareTo(obj as AutoFeature) != 0 ||
                    (theoSlotVector as Vector).CompareTo(polygon.TheoSlotVector) != 0 ||
                    (targetSlotVector as Vector).CompareTo(polygon.TargetSlotVector) != 0 ||
                    this.TheoDiam != polygon.TheoDiam ||
                    this.MeasDiam != polygon.MeasDiam ||
                    this.SidesNum != polygon.SidesNum ||
                    this.CornerRadius != polygon.CornerRadius ||
                    this.PermHits != polygon.PermHits ||
                    this.HitsNum != polygon.HitsNum ||
                    this.Depth != polygon.Depth ||
                    this.CircleType != polygon.CircleType ||
                    this.EnableReMeasure != polygon.EnableReMeasure ||
                    this.SampleMethod != polygon.SampleMethod ||
                    this.FindHole != polygon.FindHole ||
                    this.autoOnErrorType != polygon.AutoOnErrorType ||
                    this.ReadPosition != polygon.ReadPosition)
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }

        public override void updateWithOffset(double x, double y, double z)
        {
            // Only the base shifts; the slot vectors and the polygon's sample hits are left where
            // they are.
            base.updateWithOffset(x, y, z);
        }


        /// <summary>
        /// Compare with a pattern
        /// </summary>
        /// <param name="obj">basic hit to compare</param>
        /// <returns>
        /// 0 if both new object is identical to the old pattern,
        /// -1 otherwise
        /// </returns>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // update this object with the pattern offset only, do not update the pattern
            updateWithOffset(x, y, z);
            // For example, with a base position of x = 10 and an offset of 5, the comparison runs
            // at x = 15 against obj unchanged, and the -5 shift then returns the position to 10;
            // if CompareTo throws, the reverse shift does not run.
            int result = this.CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        /// <summary>
        /// Create a copy of this object
        /// </summary>
        /// <returns>clone of the current basic hit object</returns>
        public override object Clone()
        {
            // Copies through the copy constructor, which casts all three slot vectors to Vector
            // before cloning them.
            return new AutoPolygon(this);
        }
    }
}
