/*
 * Converts a PC-DMIS location dimension to and from an object holding a half-angle flag and an
 * ordered list of axis results. In the program, one location dimension is a start command, a run
 * of per-axis commands and an end command. Reading starts at the start command and lets the base
 * class fill the shared fields. It then steps forward one command at a time with findNext, turning
 * each recognised axis command into an axis entry until the end command is reached. Writing
 * appends a start command, one axis command per stored axis in list order, and then an end
 * command. Comparison and cloning add the half-angle flag and an index-by-index axis check to the
 * base behaviour.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Contains Dimension Location Contents from PCDMIS Report.
    /// </summary>
    public class LegacyLocation : LegacyDimension
    {
        private bool halfAngle = false;
        /// <summary>
        /// The order of entries matters: CompareTo matches axes by index, and CreateCommand writes
        /// them in this order.
        /// </summary>
        private LegacyDimensionLocationAxisCollection axesOutput = new LegacyDimensionLocationAxisCollection();

        /// <summary>
        /// Axes Output.
        /// </summary>
        public LegacyDimensionLocationAxisCollection AxesOutput
        {
            get { return axesOutput; }
            // Stores the given collection as it is; only the copy constructor makes a deep copy.
            set { axesOutput = value; }
        }
        /// <summary>
        /// Half Angle.
        /// </summary>
        public bool HalfAngle
        {
            get { return halfAngle; }
            set { halfAngle = value; }
        }
        /// <summary>
        /// Gets a List of supported PCDLRN.OBTYPE commands this class can handle.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE>() { OBTYPE.DIMENSION_START_LOCATION }; } }
        /// <summary>
        /// Default Constructor.
        /// </summary>
        public LegacyLocation()
        {
            this.axesOutput = new LegacyDimensionLocationAxisCollection();
            this.halfAngle = false;
        }
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="cmd">PCDLRN.Command that contains dimension.</param>
        public LegacyLocation(PCDLRN.Command cmd)
        {
            // Resets both fields before parsing. If fromPcdmisCommand returns false, for example
            // because the command is not a location start, the object keeps an empty axis list and
            // a false half angle.
            this.axesOutput = new LegacyDimensionLocationAxisCollection();
            this.halfAngle = false;
            fromPcdmisCommand(cmd);
        }
        /// <summary>
        /// Copy Constructor.
        /// </summary>
        /// <param name="locationDim">Location Dimension to copy.</param>
        public LegacyLocation(LegacyLocation locationDim) : base(locationDim)
        {
            // Clone on the collection clones each axis, so changing an axis in the copy leaves the
            // source's axes unchanged.
            this.axesOutput = (LegacyDimensionLocationAxisCollection)locationDim.AxesOutput.Clone();
            this.halfAngle = locationDim.HalfAngle;
        }
        /// <summary>
        /// Constructs location dimension from PC-DMIS command.
        /// </summary>
        /// <param name="cmd">PC-DMIS location dimension command.</param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The type is checked before the base class is called, so no base field changes for a
            // command of another type.
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_START_LOCATION)
            {
                return false;
            }
            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    // A toggle value of 2 means half angle is on; any other value gives false.
                    // This matches the 2/1 written by toPcdmisCommand.
                    this.halfAngle = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HALF_ANGLE) == 2 ? true : false);
                    // The list is rebuilt so that calling this method again on the same object
                    // does not add axes onto the ones already there.
                    this.axesOutput = new LegacyDimensionLocationAxisCollection();
                    PCDLRN.Command nextCmd = findNext(cmd);

                    // If the program ends before an end command, findNext returns null and reading
                    // Type throws. The catch below turns that into false, and any axes collected
                    // so far stay in the list.
                    while (nextCmd.Type != PCDLRN.OBTYPE.DIMENSION_END_LOCATION)
                    {
                        LegacyDimensionLocationAxisInfo axisInfo = getAxisInfo(nextCmd);
                        // Commands between start and end that are not axis types give null and are
                        // skipped.
                        if (axisInfo != null)
                        {
                            this.axesOutput.Add(axisInfo);
                        }
                        nextCmd = findNext(nextCmd);
                    }

                    return true;
                }
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }
        /// <summary>
        /// Transforms an LegacyLocation object to a PC-DMIS Location Dimension Command.
        /// </summary>
        /// <param name="cmd">PC-DMIS Command object.</param>
        /// <returns></returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // Only the start command's own fields are written here. The axis commands are separate
            // commands that CreateCommand appends afterwards.
            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.PutText(ID, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
                cmd.PutText(this.Feat1, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
                // true is written as toggle 2 and false as 1, the reverse of the read in
                // fromPcdmisCommand.
                cmd.SetToggleString(this.halfAngle ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DIM_HALF_ANGLE, 0);

                return true;
            }
            return false;
        }

        /// <summary>
        /// Finds the next command in the part program given the current command.
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        private PCDLRN.Command findNext(PCDLRN.Command cmd)
        {
            // Scans the whole parent collection from the start on every call, so reading n axes
            // scans the program about n + 1 times.
            PCDLRN.Command currCmd = null;
            PCDLRN.Command nextCmd = null;
            PCDLRN.Commands cmdColl = cmd.Parent;

            bool bFound = false;

            // The collection is indexed from 1, so the loop runs from 1 to Count inclusive.
            for (int i = 1; i <= cmdColl.Count; i++)
            {
                // The flag is set on the iteration that matches cmd, so the next iteration returns
                // the item that follows it.
                if (bFound)
                {
                    nextCmd = cmdColl.Item(i);
                    break;
                }
                currCmd = cmdColl.Item(i);
                if (string.Compare(getCommandUID(cmd), getCommandUID(currCmd)) == 0)
                {
                    bFound = true;
                }
            }

            // Null if cmd is the last command or if no command matches its unique ID.
            return nextCmd;
        }

        private string getCommandUID(PCDLRN.Command cmd)
        {
            int lp1 = 0;
            int lp2 = 0;
            cmd.GetUniqueID(ref lp1, ref lp2);
            // The two ID parts are joined as decimal text with no separator. For example, parts 12
            // and 5 give "125".
            return lp1.ToString() + lp2.ToString();
        }

        private void getAxisData(PCDLRN.Command axisCommand, ref LegacyDimensionLocationAxisInfo axisInfo)
        {
            axisInfo.Nominal = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0));
            axisInfo.PlusTol = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0));
            axisInfo.MinusTol = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0));
            axisInfo.Measured = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED, 0));
            axisInfo.Deviation = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION, 0));
            axisInfo.OutTol = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL, 0));
            // As with half angle, only a toggle value of 2 counts as output to report.
            axisInfo.OutputToReport = (axisCommand.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TO_REPORT, 0) == 2 ? true : false);
        }

        /// <summary>
        /// Maps each of the fifteen axis command types to a short name and an axis type. Any other
        /// command type returns null, which tells fromPcdmisCommand to skip that command.
        /// </summary>
        private LegacyDimensionLocationAxisInfo getAxisInfo(PCDLRN.Command axisCommand)
        {
            LegacyDimensionLocationAxisInfo axisInfo = null;

            switch (axisCommand.Type)
            {
                case OBTYPE.DIMENSION_X_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("X", LegacyDimensionLocationAxisTypeEnum.X);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_Y_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("Y", LegacyDimensionLocationAxisTypeEnum.Y);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_Z_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("Z", LegacyDimensionLocationAxisTypeEnum.Z);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_D_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("D", LegacyDimensionLocationAxisTypeEnum.D);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_R_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("R", LegacyDimensionLocationAxisTypeEnum.R);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_A_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("A", LegacyDimensionLocationAxisTypeEnum.A);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_L_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("L", LegacyDimensionLocationAxisTypeEnum.L);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_H_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("H", LegacyDimensionLocationAxisTypeEnum.H);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_V_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("V", LegacyDimensionLocationAxisTypeEnum.V);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_PR_LOCATION:
                    // For the PR, PA, FL, ST and RN axes, the stored name is an abbreviation that
                    // differs from the enum member name. CompareTo checks both.
                    axisInfo = new LegacyDimensionLocationAxisInfo("PR", LegacyDimensionLocationAxisTypeEnum.PRAD);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_PA_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("PA", LegacyDimensionLocationAxisTypeEnum.PANG);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_FLATNESS_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("FL", LegacyDimensionLocationAxisTypeEnum.FLATNESS);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("ST", LegacyDimensionLocationAxisTypeEnum.STRAIGHTNESS);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_ROUNDNESS_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("RN", LegacyDimensionLocationAxisTypeEnum.ROUNDNESS);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                case OBTYPE.DIMENSION_T_LOCATION:
                    axisInfo = new LegacyDimensionLocationAxisInfo("T", LegacyDimensionLocationAxisTypeEnum.T);
                    getAxisData(axisCommand, ref axisInfo);
                    break;
                default:
                    break;

            }

            return axisInfo;
        }
        /// <summary>
        /// Creates a PC-DMIS command to append to the end of a given part program and returns the PC-DMIS command.
        /// </summary>
        /// <param name="partProgram">PC-DMIS Part Program object.</param>
        /// <returns>PC-DMIS Command object created.</returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Appends the start command. Each later Add places its command after this one, which
            // gives the start, axes, end layout that fromPcdmisCommand walks.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_START_LOCATION, true);

            //set the location dimension to begin
            if (cmd != null)
            {
                // The result is not checked, so axes are added even if writing the start fields
                // fails.
                this.toPcdmisCommand(ref cmd);

                //add in the axes commands...                         
                for (int i = 0; i < axesOutput.Count; i++)
                {
                    LegacyDimensionLocationAxisInfo axisInfo = axesOutput[i];

                    //get the correct axis
                    OBTYPE commandOBType = convertToPCDObjectType(axisInfo.Type);

                    // Each axis command is appended in list order, so reading the program back
                    // gives the axes in the same order.
                    PCDLRN.Command axisCmd = partProgram.Commands.Add(commandOBType, true);

                    //set the axis data...
                    axisCmd.PutText(axisInfo.Nominal.ToString(), ENUM_FIELD_TYPES.NOMINAL, 0);
                    axisCmd.PutText(axisInfo.PlusTol.ToString(), ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
                    axisCmd.PutText(axisInfo.MinusTol.ToString(), ENUM_FIELD_TYPES.F_MINUS_TOL, 0);

                    if (!String.IsNullOrEmpty(axisInfo.NominalExpr))
                    {
                        axisCmd.SetExpression(axisInfo.NominalExpr, ENUM_FIELD_TYPES.NOMINAL, 0);
                    }

                    if (!String.IsNullOrEmpty(axisInfo.PlusExpr))
                    {
                        axisCmd.SetExpression(axisInfo.PlusExpr, ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
                    }

                    if (!String.IsNullOrEmpty(axisInfo.MinusExpr))
                    {
                        axisCmd.SetExpression(axisInfo.MinusExpr, ENUM_FIELD_TYPES.F_MINUS_TOL, 0);
                    }
                }
            }
            // The end command is appended even when the start command is null, in which case no
            // axis commands come before it.
            partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_END_LOCATION, true);

            // Returns the start command, not the end command.
            return cmd;
        }

        /// <summary>
        /// Reverses the mapping in getAxisInfo. An axis type with no case here falls back to the X
        /// location command.
        /// </summary>
        private PCDLRN.OBTYPE convertToPCDObjectType(LegacyDimensionLocationAxisTypeEnum axis)
        {
            PCDLRN.OBTYPE commandOBType = PCDLRN.OBTYPE.DIMENSION_X_LOCATION;

            switch (axis)
            {
                case LegacyDimensionLocationAxisTypeEnum.X:
                    commandOBType = OBTYPE.DIMENSION_X_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.Y:
                    commandOBType = OBTYPE.DIMENSION_Y_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.Z:
                    commandOBType = OBTYPE.DIMENSION_Z_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.D:
                    commandOBType = OBTYPE.DIMENSION_D_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.R:
                    commandOBType = OBTYPE.DIMENSION_R_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.A:
                    commandOBType = OBTYPE.DIMENSION_A_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.L:
                    commandOBType = OBTYPE.DIMENSION_L_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.H:
                    commandOBType = OBTYPE.DIMENSION_H_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.V:
                    commandOBType = OBTYPE.DIMENSION_V_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.PRAD:
                    commandOBType = OBTYPE.DIMENSION_PR_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.PANG:
                    commandOBType = OBTYPE.DIMENSION_PA_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.FLATNESS:
                    commandOBType = OBTYPE.DIMENSION_FLATNESS_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.STRAIGHTNESS:
                    commandOBType = OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.ROUNDNESS:
                    commandOBType = OBTYPE.DIMENSION_ROUNDNESS_LOCATION;
                    break;
                case LegacyDimensionLocationAxisTypeEnum.T:
                    commandOBType = OBTYPE.DIMENSION_T_LOCATION;
                    break;
            }

            return commandOBType;
        }
        #region IComparable Interface

        /// <summary>
        /// Compares the current instance with another object of the same type.
        /// </summary>
        /// <param name="obj">An object to compare with this instance.</param>
        /// <returns>0 if objects are equal, -1 if they are different.</returns>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyLocation)
            {
                LegacyLocation rblLocation = obj as LegacyLocation;

                // The base fields are compared first. The axis collection then needs the same
                // count and, at each index, the same name, type and report flag, with numbers
                // within 1e-05. Expression strings are not compared.
                if ((base.CompareTo(obj) != 0) ||
                    (this.halfAngle != rblLocation.HalfAngle) ||
                    (this.axesOutput.CompareTo(rblLocation.AxesOutput) != 0))
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                return -1;
            }
        }

        #endregion
        #region ICloneable Interface

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        public override object Clone()
        {
            // The copy constructor deep-copies the axis list, so the clone shares no axis objects
            // with this instance.
            return new LegacyLocation(this);
        }
        #endregion
    }
}
