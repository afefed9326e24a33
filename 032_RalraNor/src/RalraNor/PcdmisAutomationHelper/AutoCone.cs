/*
 * Models a PC-DMIS contact cone feature as an object that can be read from a PCDLRN command,
 * written back to one, created in a part program, compared and shifted. AutoRotor handles the
 * rotor data shared with other features. This class adds height, angle, row count, end offset,
 * probe direction and a list of sample hits paired with their toggle types. Reading and writing
 * both set the hit and row counts before handing over to the base class, then handle the cone
 * fields. After that the selected strategy, if there is one, reads or writes its own part of the
 * same command.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Strategies.General;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper
{
    namespace ClassLibrary
    {
        public class AutoCone : AutoRotor
        {
            #region WRITE PROPERTY
            /// <summary>
            /// Copied one-to-one to and from the command's THEO_HEIGHT, THEO_ANGLE, MEAS_HEIGHT and
            /// MEAS_ANGLE fields.
            /// </summary>
            private double theoHeight = 0.0;
            private double theoAngle = 0.0;
            private double measHeight = 0.0;
            private double measAngle = 0.0;
            /// <summary>
            /// Row count, normally changed through RowsNum so the base class's BasicRowNum is kept
            /// equal to it.
            /// </summary>
            private int rowsNum = 0;
            private double endOffset = 0.0;
            /// <summary>
            /// Toggle index of each sample hit, matched by position with sampleHits; the read and
            /// write loops both walk PermHits entries of the two lists.
            /// </summary>
            private HitsType sampleHitsType;
            private BasicHits sampleHits;

            // PROBE DIRECTION
            private ProbeDirectionEnum probeDirection = ProbeDirectionEnum.CCW;

            /// <summary>
            /// Held as the command's PROBE_DIRECTION toggle value, cast from int on read and back
            /// to int on write.
            /// </summary>
            public  ProbeDirectionEnum ProbeDirection
            {
                get => probeDirection;
                set => probeDirection = value;
            }

            public double TheoHeight { get => theoHeight; set => theoHeight = value; }
            public double TheoAngle { get => theoAngle; set => theoAngle = value; }
            public double MeasHeight { get => measHeight; set => measHeight = value; }
            public double MeasAngle { get => measAngle; set => measAngle = value; }
            /// <summary>
            /// Setting the row count also updates BasicRowNum, so both stay in step.
            /// </summary>
            public int RowsNum
            {
                get => rowsNum;
                set
                {
                    rowsNum = value;
                    BasicRowNum = value;
                }
            }
            public double EndOffset { get => endOffset; set => endOffset = value; }
            public HitsType SampleHitsType { get => sampleHitsType; set => sampleHitsType = value; }
            public BasicHits SampleHits { get => sampleHits; set => sampleHits = value; }

            /// <summary>
            /// Builds a new one-element list on every get; the cone maps only to
            /// CONTACT_CONE_FEATURE.
            /// </summary>
            public override List<PCDLRN.OBTYPE> SupportedCommandTypes { get => 
            new List<PCDLRN.OBTYPE>(){
                PCDLRN.OBTYPE.CONTACT_CONE_FEATURE
            }; }

            #endregion
            /// <summary>
            /// Starts with empty sample lists so the read and write loops and CompareTo never meet
            /// null lists.
            /// </summary>
            public AutoCone() : base() {
                initialize();
            }

            /// <summary>
            /// A failed read is not reported by this constructor; fields assigned before the
            /// failure keep their values.
            /// </summary>
            public AutoCone(PCDLRN.Command cmdPcdmis): base()
            {
                initialize();
                fromPcdmisCommand(cmdPcdmis);
            }

            /// <summary>
            /// Used by Clone. The sample lists come from the source's Clone calls, not its list
            /// references, so the copy and the source do not share those list objects.
            /// </summary>
            public AutoCone(AutoCone inputCone) : base(inputCone)
            {
                this.TheoHeight = inputCone.TheoHeight;
                this.TheoAngle = inputCone.TheoAngle;
                this.MeasHeight = inputCone.MeasHeight;
                this.MeasAngle = inputCone.MeasAngle;
                this.rowsNum = inputCone.RowsNum;
                this.EndOffset = inputCone.EndOffset;
                this.SampleHitsType = inputCone.SampleHitsType.Clone() as HitsType;
                this.SampleHits = inputCone.SampleHits.Clone() as BasicHits;
                this.ProbeDirection = inputCone.ProbeDirection;
            }

            private void initialize()
            {
                sampleHitsType = new HitsType();
                sampleHits = new BasicHits();
            }

            #region READ CLASS FUNCTION

            /// <summary>
            /// Fills this cone from a command. Returns false on a wrong command type, a failed base
            /// read or any exception inside the try.
            /// </summary>
            public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis)
            {
                // A wrong feature type returns false before any field is touched.
                if (cmdPcdmis.Type != PCDLRN.OBTYPE.CONTACT_CONE_FEATURE){
                    return false;
                }
                try
                {
                    // The counts are read first because ToInt16 throws on non-numeric text, and
                    // the catch turns that into false. They are set before the base read runs. For
                    // example, 4 hits in 3 rows gives a BasicHitsNum of 12.
                    this.HitsNum = System.Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0));
                    this.RowsNum = System.Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_ROWS, 0));
                    this.BasicHitsNum = this.HitsNum * this.RowsNum;

                    if (!base.fromPcdmisCommand(cmdPcdmis)){
                        return false; // 부모 class가 false인 경우
                    }

                    // The toggle value is cast straight to the enum, mirroring the int cast used
                    // when writing.
                    this.ProbeDirection = (ProbeDirectionEnum)cmdPcdmis.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.PROBE_DIRECTION, 0);

                    // theoretical height
                    double H = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_HEIGHT, 0));
                    this.theoHeight = H;

                    // theoretical angle
                    double A = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_ANGLE, 0));
                    this.TheoAngle = A;

                    //measured height
                    H = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_HEIGHT, 0));
                    this.measHeight = H;

                    // measured angle
                    A = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_ANGLE, 0));
                    this.measAngle = A;

                    // ending offset
                    double offset = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_ENDING_DEPTH, 0));
                    this.endOffset = offset;

                    // Both lists are cleared so that a repeated read replaces the old hits instead
                    // of appending to them.
                    this.SampleHitsType.Clear();
                    this.SampleHits.Clear();
                    // Per-hit fields use index i + 1, while single-value fields use 0. Each hit
                    // reads theoretical X, Y, Z, I, J, K and measured X, Y, Z; no measured vector
                    // is read.
                    for(int i = 0; i < this.PermHits; i++)
                    {
                        // The type is stored as its toggle index, matching how it is written back.
                        this.SampleHitsType.Add(cmdPcdmis.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1));
                        BasicHit hit = new BasicHit(
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1)),
                            System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1)));
                        this.SampleHits.Add(hit);
                    }
                }
                catch (System.Exception ex)
                {
                    // Any failed conversion or call returns false, but fields already assigned
                    // above keep their new values.
                    return false;
                }
                // The strategy read sits outside the try and runs only after the cone read
                // succeeded, so an exception from it reaches the caller.
                if (null != SelectedStrategy)
                {
                    SelectedStrategy.fromPcdmisCommand(cmdPcdmis);
                }
                return true;
            }
            #endregion
            #region WRITE CLASS FUNCTION

            /// <summary>
            /// Writes every cone value into the given command. Returns false if the base write
            /// fails or anything throws; fields written before a failure stay in the command.
            /// </summary>
            public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
            {
                try
                {
                    // write rowsNum
                    cmdPcdmis.PutText(this.RowsNum.ToString(), PCDLRN.ENUM_FIELD_TYPES.N_ROWS, 0);

                    // N_ROWS is put once before this base write and again after it, alongside the
                    // other cone fields.
                    if (base.toPcdmisCommand(ref cmdPcdmis))
                    {
                        cmdPcdmis.SetToggleString((int)this.ProbeDirection, PCDLRN.ENUM_FIELD_TYPES.PROBE_DIRECTION, 0);

                        // write the row number of cylinder
                        cmdPcdmis.PutText(this.RowsNum.ToString(), PCDLRN.ENUM_FIELD_TYPES.N_ROWS, 0);
                        // write the theoretical height
                        cmdPcdmis.PutText(this.theoHeight.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_HEIGHT, 0);
                        // write the theoretical angle
                        cmdPcdmis.PutText(this.theoAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_ANGLE, 0);
                        // write the measured height
                        cmdPcdmis.PutText(this.measHeight.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_HEIGHT, 0);
                        // write the measured angle
                        cmdPcdmis.PutText(this.measAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_ANGLE, 0);
                        // write ending offset
                        cmdPcdmis.PutText(this.endOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_ENDING_DEPTH, 0);

                        // write the hit points
                        for(int i = 0; i < this.PermHits; i++)
                        {
                            // SampleHitsType and SampleHits must each hold at least PermHits
                            // entries. A shorter list throws here, which ends in false after the
                            // earlier fields are already written.
                            cmdPcdmis.SetToggleString(this.SampleHitsType[i], PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].TheoHit.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].MeasHit.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].MeasHit.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, i + 1);
                            cmdPcdmis.PutText(this.SampleHits[i].MeasHit.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, i + 1);
                        }
                    }
                    else
                    {
                        return false;
                    }

                    // The strategy writes inside the try and after the cone fields, so its values
                    // are the last ones put into the command.
                    if (null != SelectedStrategy)
                    {
                        SelectedStrategy.toPcdmisCommand(ref cmdPcdmis);
                    }
                }
                catch (System.Exception ex)
                {
                    return false;
                }
                return true;
            }

            /// <summary>
            /// Adds a new cone command to the part program and fills it. The bool from
            /// toPcdmisCommand is ignored, so the command is returned even if the write failed
            /// partway.
            /// </summary>
            public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
            {
                PCDLRN.Command newCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONTACT_CONE_FEATURE, true);
                if (null != newCmd)
                {
                    toPcdmisCommand(ref newCmd);
                }
                return newCmd;
            }
            #endregion
            #region COMPARE FUNCTION
            /// <summary>
            /// An equality test only: returns 0 when the base rotor data, every cone field and both
            /// sample lists match, otherwise -1, never 1. Doubles are compared exactly, so 1.0 and
            /// 1.0000001 count as different.
            /// </summary>
            public override int CompareTo(object obj)
            {
                if (obj is AutoCone)
                {
                    AutoCone newCone = obj as AutoCone;
                    //Circle should be same and SampleHits should be same
                    if (0 != base.CompareTo(obj as AutoRotor) ||
                        this.probeDirection != newCone.ProbeDirection ||
                        this.RowsNum != newCone.RowsNum ||
                        this.TheoHeight != newCone.TheoHeight ||
                        this.TheoAngle !=    newCone.TheoAngle ||
                        this.MeasAngle != newCone.MeasAngle ||
                        this.MeasHeight !=   newCone.MeasHeight ||
                        this.EndOffset != newCone.EndOffset ||
                        this.SampleHitsType.CompareTo(newCone.SampleHitsType) != 0 ||
                        this.SampleHits.CompareTo(newCone.SampleHits) != 0)
                    {
                        return -1;
                    }
                    return 0;
                }
                else
                {
                    return -1;
                }
            }

            /// <summary>
            /// Translates the theoretical and measured points of each sample hit by the same offset
            /// as the base data. Vectors are left alone because a translation does not change
            /// direction.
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
            /// This shifts this object itself before comparing, and shifts it back after the call.
            /// </summary>
            public override int CompareWithPatternTo(object obj, double x, double y, double z)
            {
                // The shift back is plain floating-point subtraction, so a coordinate may not
                // return bit-for-bit. For example, 0.1 shifted by 0.2 and back gives
                // 0.10000000000000003.
                this.updateWithOffset(x, y, z);
                int result = this.CompareTo(obj);
                this.updateWithOffset(-x, -y, -z);
                return result;
            }
            #endregion

            public override object Clone(){
                // Copies through the copy constructor, which also copies the base data.
                return new AutoCone(this);
            }
        }
    }
}
