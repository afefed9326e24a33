/*
 * Models a PC-DMIS contact cylinder feature that can be read from a PCDLRN command, written back,
 * created in a part program, compared and shifted. AutoRotor handles the rotor data shared with
 * other features. This class adds height, probe direction, a THEOBF_TYPE flag, end offset and row
 * count. Hit and row counts are set before the base read. On write it clears writeToHitsInBase
 * before the base write, then writes its own fields and calls hitsToPcdmis itself.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using RalraNor.PcdmisAutomationHelper.Strategies.General;

namespace RalraNor.PcdmisAutomationHelper
{
    namespace ClassLibrary
    {
        public class AutoCylinder : AutoRotor
        {
            #region WRITE PROPERTY

            private double theoHeight = 0.0;
            private double measHeight = 0.0;
            /// <summary>
            /// Mirrors THEOBF_TYPE: false only when the command text is exactly "NO", true for any
            /// other text including an empty one.
            /// </summary>
            private bool useTheo = false;
            private double endOffset = 0.0;
            private int rowsNum = 0;

            // PROBE DIRECTION
            private ProbeDirectionEnum probeDirection = ProbeDirectionEnum.CCW;

            public ProbeDirectionEnum ProbeDirection
            {
                get => probeDirection;
                set => probeDirection = value;
            }
            public double TheoHeight { get => theoHeight; set => theoHeight = value; }
            public double MeasHeight { get => measHeight; set => measHeight = value; }
            public bool UseTheo { get => useTheo; set => useTheo = value; }
            public double EndOffset { get => endOffset; set => endOffset = value; }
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

            /// <summary>
            /// Builds a new one-element list on every get; the cylinder maps only to
            /// CONTACT_CYLINDER_FEATURE.
            /// </summary>
            public override List<PCDLRN.OBTYPE> SupportedCommandTypes { get => 
            new List<PCDLRN.OBTYPE>(){
                PCDLRN.OBTYPE.CONTACT_CYLINDER_FEATURE
            }; }

            #endregion

            /// <summary>
            /// No sample lists exist here, so only the base constructor runs.
            /// </summary>
            public AutoCylinder() : base() {}

            /// <summary>
            /// A failed read is not reported by this constructor; fields set before the failure
            /// keep their values.
            /// </summary>
            public AutoCylinder(PCDLRN.Command cmdPcdmis): base(){
                fromPcdmisCommand(cmdPcdmis);
            }

            /// <summary>
            /// Copies the cylinder's own fields; the shared rotor data comes from the base copy
            /// constructor.
            /// </summary>
            public AutoCylinder(AutoCylinder inputCylinder): base(inputCylinder){
                theoHeight  = inputCylinder.TheoHeight;
                measHeight  = inputCylinder.MeasHeight;
                useTheo     = inputCylinder.UseTheo;
                endOffset   = inputCylinder.EndOffset;
                rowsNum     = inputCylinder.RowsNum;
                probeDirection = inputCylinder.ProbeDirection;
            }

            #region READ CLASS FUNCTION

            /// <summary>
            /// Fills this cylinder from a command. Returns false on a wrong type, a failed base
            /// read or any exception.
            /// </summary>
            public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis){
                if (cmdPcdmis.Type != PCDLRN.OBTYPE.CONTACT_CYLINDER_FEATURE){
                    return false;
                }
                try{
                    // Counts are set before the base read runs. For example, 6 hits in 2 rows
                    // gives a BasicHitsNum of 12; non-numeric text throws and ends in false.
                    HitsNum = System.Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0));
                    RowsNum = System.Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_ROWS, 0));
                    BasicHitsNum = HitsNum * RowsNum;

                    // After the base read succeeds, BasicHits is emptied, so a cylinder read this
                    // way holds no entries in that list.
                    if (!base.fromPcdmisCommand(cmdPcdmis)){
                        return false;
                    }

                    //Clear the hit list
                    BasicHits.Clear();

                    this.ProbeDirection = (ProbeDirectionEnum)cmdPcdmis.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.PROBE_DIRECTION, 0);

                    double H = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_HEIGHT, 0));
                    theoHeight = H;

                    H = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_HEIGHT, 0));
                    measHeight = H;

                    string theobfType = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEOBF_TYPE, 0);
                    useTheo = (theobfType == "NO") ? false : true;

                    double offset = System.Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_ENDING_DEPTH, 0));
                    endOffset = offset;

                    int rows = System.Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_ROWS, 0));
                    rowsNum = rows;

                    // Unlike the cone, the strategy read is inside the try, so its exceptions also
                    // give false.
                    if (null != SelectedStrategy)
                    {
                        SelectedStrategy.fromPcdmisCommand(cmdPcdmis);
                    }
                }
                catch (System.Exception ex){
                    return false;
                }
                return true;
            }
            #endregion

            #region WRITE CLASS FUNCTION
            /// <summary>
            /// Writes the cylinder into the command. Returns false if the base write fails or
            /// anything throws, even after some fields were already put.
            /// </summary>
            public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis){
                try
                {
                    // The flag is cleared before the base write; the hits are then written below
                    // through hitsToPcdmis, after the cylinder fields.
                    this.writeToHitsInBase = false;
                    cmdPcdmis.PutText(rowsNum.ToString(), PCDLRN.ENUM_FIELD_TYPES.N_ROWS, 0);

                    if (base.toPcdmisCommand(ref cmdPcdmis))
                    {
                        cmdPcdmis.SetToggleString((int)this.ProbeDirection, PCDLRN.ENUM_FIELD_TYPES.PROBE_DIRECTION, 0);
                        cmdPcdmis.PutText(theoHeight.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_HEIGHT, 0);
                        cmdPcdmis.PutText(measHeight.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_HEIGHT, 0);
                        // Writes toggle 2 for true and 1 for false, while the read side turns only
                        // the text "NO" into false.
                        cmdPcdmis.SetToggleString(true == useTheo ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.THEOBF_TYPE, 0);
                        cmdPcdmis.PutText(endOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_ENDING_DEPTH, 0);

                        // write the hit points
                        hitsToPcdmis(ref cmdPcdmis);
                    }
                    else
                    {
                        return false;
                    }
                    // The strategy writes last, so its values go on top of the cylinder fields in
                    // the same command.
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
            /// Adds a new cylinder command and fills it. A failed write is ignored and the command
            /// is still returned.
            /// </summary>
            public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
            {
                PCDLRN.Command newCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONTACT_CYLINDER_FEATURE, true);
                if (null != newCmd)
                {
                    toPcdmisCommand(ref newCmd);
                }
                return newCmd;
            }
            #endregion

            #region COMPARE FUNCTION

            /// <summary>
            /// An equality test only: returns 0 when the base data and every cylinder field match
            /// exactly, otherwise -1, never 1.
            /// </summary>
            public override int CompareTo(object obj)
            {
                if(obj is AutoCylinder){
                    var newCylinder = obj as AutoCylinder;
                    if(0 != base.CompareTo(obj as AutoRotor) || 
                    this.probeDirection != newCylinder.ProbeDirection ||
                    theoHeight !=    newCylinder.TheoHeight ||
                    measHeight !=    newCylinder.MeasHeight ||
                    useTheo !=       newCylinder.UseTheo    ||
                    endOffset !=     newCylinder.EndOffset  ||
                    rowsNum !=       newCylinder.RowsNum )
                    {
                        return -1;
                    }
                    return 0;
                }
                else{
                    return -1;
                }
            }
            #endregion

            /// <summary>
            /// Only the base data moves; the cylinder's own fields hold no coordinates to shift.
            /// </summary>
            public override void updateWithOffset(double x, double y, double z)
            {
                base.updateWithOffset(x, y, z);
            }

            /// <summary>
            /// This shifts this object itself by the offset before comparing and shifts it back
            /// after the call.
            /// </summary>
            public override int CompareWithPatternTo(object obj, double x, double y, double z)
            {
                // Shifting back uses floating-point subtraction, so with CompareTo's exact checks
                // a round trip such as +0.2 then -0.2 on 0.1 leaves 0.10000000000000003.
                this.updateWithOffset(x, y, z);
                int result = this.CompareTo(obj);
                this.updateWithOffset(-x, -y, -z);
                return result;
            }

            public override object Clone(){
                // Copies through the copy constructor.
                return new AutoCylinder(this);
            }
        }
    }
}
