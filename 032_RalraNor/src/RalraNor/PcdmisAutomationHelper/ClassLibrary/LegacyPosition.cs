/*
 * Converts a position (true-position) dimension between a block of PC-DMIS commands and plain
 * objects. The block has a start command, one command per reported axis and an end command.
 * fromPcdmisCommand reads the start command's settings, then walks forward one command at a time
 * with findNext, turning each axis command into a LegacyDimensionPositionAxisInfo until it reaches
 * the end command. CreateCommand runs the other way: it appends the start command, one command per
 * entry in AxesOutput, optional D1–D3 reference commands built from RefID1–3 and RefsFeatureInfo,
 * and finally the end command. The copy constructor, Clone and CompareTo support duplicating and
 * comparing these objects by value.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyPosition : LegacyDimension
    {
        #region Attributes

        /// <summary>
        /// Axis rows in command order; fromPcdmisCommand replaces this list on every successful
        /// read, and CreateCommand emits one axis command per entry in the same order.
        /// </summary>
        private LegacyDimensionPositionAxisCollection axesOutput = new LegacyDimensionPositionAxisCollection();

        private bool fitToDatums = false;

        private bool perpendicularToCenterLine = false;

        private bool displayAsRadius = false;

        private double referenceLength = 0;

        /// <summary>
        /// Written to and read from the USE_AXIS toggle as its integer value, so the enum's numbers
        /// must match the toggle's values.
        /// </summary>
        private LegacyDimensionPositionUseAxisModeEnum useAxisMode = LegacyDimensionPositionUseAxisModeEnum.AVERAGE;

        #endregion // Attributes

        #region Properties

        public LegacyDimensionPositionAxisCollection AxesOutput
        {
            get { return axesOutput; }
            set { axesOutput = value; }
        }

        public bool FitToDatums
        {
            get { return fitToDatums; }
            set { fitToDatums = value; }
        }

        public bool PerpendicularToCenterLine
        {
            get { return perpendicularToCenterLine; }
            set { perpendicularToCenterLine = value; }
        }

        public bool DisplayAsRadius
        {
            get { return displayAsRadius; }
            set { displayAsRadius = value; }
        }

        public double ReferenceLength
        {
            get { return referenceLength; }
            set { referenceLength = value; }
        }

        public LegacyDimensionPositionUseAxisModeEnum UseAxisMode
        {
            get { return useAxisMode; }
            set { useAxisMode = value; }
        }

        /// <summary>
        /// Non-empty values make CreateCommand add a D1, D2 or D3 location command referencing that
        /// ID; reading a command block never sets these, because read D1–D3 commands go into
        /// AxesOutput instead.
        /// </summary>
        public string RefID1 { get; set; }

        public string RefID2 { get; set; }

        public string RefID3 { get; set; }

		/// <summary>
		/// Feature information for first, second and third reference features, respectively.
		/// </summary>
		public List<DimensionFeatureInfo> RefsFeatureInfo { get; set; }

        #region Interface Properties

		public override List<OBTYPE> SupportedCommandTypes
		{
			get
			{
				// A new list is built on every access, so changes made to the returned list do not
				// persist.
				return new List<OBTYPE>() { OBTYPE.DIMENSION_TRUE_START_POSITION };
			}
		}

		#endregion // Interface Properties

		#endregion // Properties

		#region Constructors

		/// <summary>
		/// Repeats the field initializers and also creates RefsFeatureInfo, which CreateCommand
		/// indexes and so must not be null.
		/// </summary>
		public LegacyPosition()
        {
            axesOutput = new LegacyDimensionPositionAxisCollection();
            fitToDatums = false;
            perpendicularToCenterLine = false;
            displayAsRadius = false;
            referenceLength = 0.0;
            useAxisMode = LegacyDimensionPositionUseAxisModeEnum.AVERAGE;
			RefsFeatureInfo = new List<DimensionFeatureInfo>();
		}

        public LegacyPosition(Command cmd)
        {
            axesOutput = new LegacyDimensionPositionAxisCollection();
            fitToDatums = false;
            perpendicularToCenterLine = false;
            displayAsRadius = false;
            referenceLength = 0.0;
            useAxisMode = LegacyDimensionPositionUseAxisModeEnum.AVERAGE;
			RefsFeatureInfo = new List<DimensionFeatureInfo>();
			// Runs last so the read overwrites the defaults; a wrong command type or a failed read
			// leaves the defaults set above in place, because the return value is ignored here.
			fromPcdmisCommand(cmd);
		}

        public LegacyPosition(LegacyPosition positionDim)
            : base(positionDim)
        {
            // Clone copies each axis row, so editing the copy's axes leaves the source untouched;
            // RefsFeatureInfo starts empty instead of being copied.
            axesOutput = (LegacyDimensionPositionAxisCollection)positionDim.AxesOutput.Clone();
            fitToDatums = positionDim.FitToDatums;
            perpendicularToCenterLine = positionDim.PerpendicularToCenterLine;
            displayAsRadius = positionDim.DisplayAsRadius;
            referenceLength = positionDim.ReferenceLength;
            useAxisMode = positionDim.UseAxisMode;
			RefsFeatureInfo = new List<DimensionFeatureInfo>();

		}

        #endregion	// Constructors

        #region Interface Methods

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Only the start command of a position block is accepted; giving it an axis or end
            // command returns false without changing anything.
            if (cmd.Type != OBTYPE.DIMENSION_TRUE_START_POSITION)
            {
                return false;
            }
            try
            {
                if (base.fromPcdmisCommand(cmd) == true)
                {
                    // The command's toggle value 2 is taken as on and any other value as off,
                    // which matches toPcdmisCommand writing 2 or 1.
                    fitToDatums = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FIT, 0) == 2 ? true : false;
                    perpendicularToCenterLine = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DEV_PERPEN_CENTERLINE, 0) == 2 ? true : false;
                    displayAsRadius = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.RADIUS_TYPE, 0) == 2 ? true : false;
                    // A DIM_LENGTH text that is not a number throws here, and the catch returns
                    // false with the base fields and the toggles above already updated.
                    referenceLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.DIM_LENGTH, 0));
                    useAxisMode = (LegacyDimensionPositionUseAxisModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.USE_AXIS, 0);
                    if (cmd != null)
                    {
                        // Starts a fresh collection so that reading twice does not pile up the
                        // rows from both reads.
                        axesOutput = new LegacyDimensionPositionAxisCollection();
                        Command nextCmd = findNext(cmd);
                        LegacyDimensionPositionAxisInfo positionInfo;
                        // Visits each command between start and end; commands that getAxisInfo
                        // does not recognise give null and are skipped. If no end command follows,
                        // findNext returns null, the Type access throws, and the method returns
                        // false.
                        while (nextCmd.Type != OBTYPE.DIMENSION_TRUE_END_POSITION)
                        {
                            positionInfo = getAxisInfo(nextCmd);
                            if (positionInfo != null)
                            {
                                axesOutput.Add(positionInfo);
                            }
                            nextCmd = findNext(nextCmd);
                        }
                    }
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
			// The base call must succeed first; only then are this class's fields written, with
			// booleans stored as toggle values 2 for true and 1 for false.
			if (base.toPcdmisCommand(ref cmd) == true)
			{
				cmd.PutText(this.ID, ENUM_FIELD_TYPES.ID, 0);
				cmd.PutText(this.Feat1, ENUM_FIELD_TYPES.REF_ID, 0);
				cmd.SetToggleString(fitToDatums ? 2 : 1, ENUM_FIELD_TYPES.FIT, 0);
				cmd.SetToggleString(perpendicularToCenterLine ? 2 : 1, ENUM_FIELD_TYPES.DEV_PERPEN_CENTERLINE, 0);
				cmd.SetToggleString(displayAsRadius ? 2 : 1, ENUM_FIELD_TYPES.RADIUS_TYPE, 0);
				cmd.SetToggleString((int)this.useAxisMode, ENUM_FIELD_TYPES.USE_AXIS, 0);
				cmd.PutText(this.referenceLength.ToString(), ENUM_FIELD_TYPES.DIM_LENGTH, 0);
				return true;
			}
			return false;
		}

		/// <summary>
		/// Finds the command after cmd by scanning the parent collection from index 1 through Count
		/// and matching unique IDs, so each call costs time in proportion to the program's length.
		/// It returns null when cmd is the last command or no command has a matching ID.
		/// </summary>
		private Command findNext(Command cmd)
		{
			Command tempCmd = null;
			Command foundCmd = null;
			Commands cmds = cmd.Parent;
			bool foundTemp = false;
			for (int i = 1; i <= cmds.Count; i++)
			{
				if (foundTemp)
				{
					// Reached on the iteration after the match, so this is the command directly
					// after cmd.
					foundCmd = cmds.Item(i);
					break;
				}
				else
				{
					tempCmd = cmds.Item(i);
					if (String.Compare(getCommandUID(cmd), getCommandUID(tempCmd)) == 0)
						foundTemp = true;
				}
			}
			return foundCmd;
		}

		/// <summary>
		/// Builds a comparison key by joining the two parts of the unique ID as decimal text, e.g.
		/// parts 12 and 3 give "123".
		/// </summary>
		private string getCommandUID(Command cmd)
		{
			int first = 0;
			int second = 0;
			cmd.GetUniqueID(ref first, ref second);
			return first.ToString() + second.ToString();
		}

		/// <summary>
		/// Fills axisInfo from the axis command's text fields. A field whose text does not parse as
		/// a double keeps its earlier value, which for a newly built row is 0, so a blank measured
		/// value stays 0. The locals only act as out targets for TryParse.
		/// </summary>
		private void getAxisData(Command axisCommand, ref LegacyDimensionPositionAxisInfo axisInfo)
		{
			double nominal = axisInfo.Nominal;
			double measured = axisInfo.Measured;
			double deviation = axisInfo.Deviation;
			double plusTol = axisInfo.PlusTol;
			double minusTol = axisInfo.MinusTol;
			double outTol = axisInfo.OutTol;
			double max = axisInfo.Max;
			double min = axisInfo.Min;
			bool outputToReport = axisInfo.OutputToReport;

			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.NOMINAL, 0), out nominal))
				axisInfo.Nominal = nominal;
			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.DIM_MEASURED, 0), out measured))
				axisInfo.Measured = measured;
			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.DIM_DEVIATION, 0), out deviation))
				axisInfo.Deviation = deviation;
			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.F_PLUS_TOL, 0), out plusTol))
				axisInfo.PlusTol = plusTol;
			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.F_MINUS_TOL, 0), out minusTol))
				axisInfo.MinusTol = minusTol;
			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.DIM_OUTTOL, 0), out outTol))
				axisInfo.OutTol = outTol;
			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.DIM_MAX, 0), out max))
				axisInfo.Max = max;
			if (Double.TryParse(axisCommand.GetText(ENUM_FIELD_TYPES.DIM_MIN, 0), out min))
				axisInfo.Min = min;

			// To get the value of TP_MODIFIER you first need to convert it to enum values from text (e.g., "MMC" to LegacyDimensionFeatureModifierEnum.MMC)
			axisInfo.FeatureModifier = Utilities.ConvertStringToTPModifierEnum(axisCommand.GetText(ENUM_FIELD_TYPES.TP_MODIFIER, 0));
			
			// Like the other toggles, only value 2 counts as on; any other value clears
			// OutputToReport.
			if (axisCommand.get_GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_TO_REPORT, 0) == 2)
				axisInfo.OutputToReport = true;
			else
				axisInfo.OutputToReport = false;
		}

		/// <summary>
		/// Maps each axis command type to a row with a fixed short name and axis enum, then fills
		/// its values. Command types not listed, including the end command, give null so the caller
		/// can skip them. Note that the diameter type becomes "TP", PR becomes PRAD and PA becomes
		/// PANG.
		/// </summary>
		private LegacyDimensionPositionAxisInfo getAxisInfo(Command axisCommand)
		{
			LegacyDimensionPositionAxisInfo retInfo = null;
			switch (axisCommand.Type)
			{
				case OBTYPE.DIMENSION_TRUE_X_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("X", LegacyDimensionPositionAxisTypeEnum.X));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_Y_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("Y", LegacyDimensionPositionAxisTypeEnum.Y));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_Z_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("Z", LegacyDimensionPositionAxisTypeEnum.Z));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_DD_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("DD", LegacyDimensionPositionAxisTypeEnum.DD));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_DF_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("DF", LegacyDimensionPositionAxisTypeEnum.DF));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_LD_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("LD", LegacyDimensionPositionAxisTypeEnum.LD));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_LF_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("LF", LegacyDimensionPositionAxisTypeEnum.LF));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_WD_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("WD", LegacyDimensionPositionAxisTypeEnum.WD));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_WF_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("WF", LegacyDimensionPositionAxisTypeEnum.WF));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_D1_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("D1", LegacyDimensionPositionAxisTypeEnum.D1));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_D2_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("D2", LegacyDimensionPositionAxisTypeEnum.D2));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_D3_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("D3", LegacyDimensionPositionAxisTypeEnum.D3));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_DIAM_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("TP", LegacyDimensionPositionAxisTypeEnum.TP));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_PR_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("PR", LegacyDimensionPositionAxisTypeEnum.PRAD));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_PA_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("PA", LegacyDimensionPositionAxisTypeEnum.PANG));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_FLATNESS_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("FL", LegacyDimensionPositionAxisTypeEnum.FLATNESS));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_STRAIGHTNESS_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("ST", LegacyDimensionPositionAxisTypeEnum.STRAIGHTNESS));
					getAxisData(axisCommand, ref retInfo);
					break;
				case OBTYPE.DIMENSION_TRUE_ROUNDNESS_LOCATION:
					retInfo = (new LegacyDimensionPositionAxisInfo("RN", LegacyDimensionPositionAxisTypeEnum.ROUNDNESS));
					getAxisData(axisCommand, ref retInfo);
					break;
			}
			return retInfo;
		}

		/// <summary>
		/// Sets up one D1–D3 reference command: axis toggle 0, the reference ID and report output
		/// on. Given feature info with a real modifier, it writes that modifier, the nominal and
		/// both tolerances. Otherwise it sets the TP_MODIFIER toggle to 2 and both tolerances to
		/// "0", and it never writes a nominal in that case.
		/// </summary>
		private void updteDimCommand(Command dimCmd, string refId, DimensionFeatureInfo featureInfo)
		{
			dimCmd.SetToggleString(0, ENUM_FIELD_TYPES.AXIS, 0);
			dimCmd.PutText(refId, ENUM_FIELD_TYPES.REF_ID, 0);
			dimCmd.SetToggleString(2, ENUM_FIELD_TYPES.OUTPUT_TO_REPORT, 0);

			// A non-null info whose modifier is No_Modifier takes the default path, so its nominal
			// and tolerances are not written.
			if (featureInfo != null && featureInfo.FeatureModifier != LegacyDimensionFeatureModifierEnum.No_Modifier)
			{
				dimCmd.PutText(Utilities.ConvertTPModifierEnumToString(featureInfo.FeatureModifier), ENUM_FIELD_TYPES.TP_MODIFIER, 0);
				dimCmd.PutText(featureInfo.Nominal.ToString(), ENUM_FIELD_TYPES.NOMINAL, 0);
				dimCmd.PutText(featureInfo.UpperTol.ToString(), ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
				dimCmd.PutText(featureInfo.LowerTol.ToString(), ENUM_FIELD_TYPES.F_MINUS_TOL, 0);
			}
			else
			{
				// If there is no feature info for the reference then we will create one without any modifiers
				// and with 0 tolerances
				dimCmd.SetToggleString(2, ENUM_FIELD_TYPES.TP_MODIFIER, 0);
				dimCmd.PutText("0", ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
				dimCmd.PutText("0", ENUM_FIELD_TYPES.F_MINUS_TOL, 0);
			}
		}

		/// <summary>
		/// Appends the whole block to partProgram and returns its start command. The false result
		/// of toPcdmisCommand is not checked. If Add returns null, the axis rows are skipped, but
		/// the reference commands and the end command are still added.
		/// </summary>
		public override Command CreateCommand(PartProgram partProgram)
        {
            Command retCmd = partProgram.Commands.Add(OBTYPE.DIMENSION_TRUE_START_POSITION, true);
            if (retCmd != null)
            {
                this.toPcdmisCommand(ref retCmd);
                for (int i = 0; i < axesOutput.Count; i++)
                {
                    LegacyDimensionPositionAxisInfo axisInfo = axesOutput[i];
                    // Axis types with no case in convertToPCDObjectType fall back to an X location
                    // command.
                    OBTYPE axisType = convertToPCDObjectType(axisInfo.Type);
                    Command axisCmd = partProgram.Commands.Add(axisType, true);

                    if(axisInfo.FeatureModifier != LegacyDimensionFeatureModifierEnum.No_Modifier)
					{
						// Counting before PutText is what lets the check below see whether the RFS
						// modifier added a command; counting afterwards would always match.
						int cmdCount = partProgram.Commands.Count;  // Must get the command count before setting the command
						axisCmd.PutText(Utilities.ConvertTPModifierEnumToString(axisInfo.FeatureModifier), ENUM_FIELD_TYPES.TP_MODIFIER, 0);
                        
						// If setting an RFS modifier added an extra command to the part program, remove it again
						if (axisInfo.FeatureModifier == LegacyDimensionFeatureModifierEnum.RFS && cmdCount < partProgram.Commands.Count)
						{
							// Takes the last command, steps it back with Prev, and removes the
							// single-command range it then refers to.
							Command cmd = partProgram.Commands.LastCommand;
							cmd.Prev();
							partProgram.Commands.RemoveCommandRange(cmd, cmd);
						}
					}
                    // The nominal is written only as an expression; a plain Nominal value, or the
                    // measured and deviation values, are not written to new commands.
                    if (string.IsNullOrEmpty(axisInfo.NominalExpression) == false)
                    {
                        axisCmd.SetExpression(axisInfo.NominalExpression, ENUM_FIELD_TYPES.NOMINAL, 0);
                    }

                    axisCmd.PutText(axisInfo.PlusTol.ToString(), ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
                    axisCmd.PutText(axisInfo.MinusTol.ToString(), ENUM_FIELD_TYPES.F_MINUS_TOL, 0);
                }
            }

            // Each reference is added only when its ID is non-empty, and each one takes its own
            // index in RefsFeatureInfo. For example, with RefID1 and RefID2 set and one info
            // entry, D1 uses entry 0 and D2 uses the zero-tolerance default.
            if (String.IsNullOrEmpty(RefID1) == false)
            {
                Command dim1Cmd = partProgram.Commands.Add(OBTYPE.DIMENSION_TRUE_D1_LOCATION, true);
                updteDimCommand(dim1Cmd, this.RefID1, RefsFeatureInfo.Count > 0 ? RefsFeatureInfo[0] : null);
            }

            if (String.IsNullOrEmpty(RefID2) == false)
            {
                Command dim2Cmd = partProgram.Commands.Add(OBTYPE.DIMENSION_TRUE_D2_LOCATION, true);
                updteDimCommand(dim2Cmd, this.RefID2, RefsFeatureInfo.Count > 1 ? RefsFeatureInfo[1] : null);
            }

            if (String.IsNullOrEmpty(RefID3) == false)
            {
                Command dim3Cmd = partProgram.Commands.Add(OBTYPE.DIMENSION_TRUE_D3_LOCATION, true);
                updteDimCommand(dim3Cmd, this.RefID3, RefsFeatureInfo.Count > 2 ? RefsFeatureInfo[2] : null);
            }

            // Moves the insertion point to the end so the end command follows every command added
            // above.
            partProgram.Commands.InsertionPointAfter(partProgram.Commands.LastCommand);
            Command dimEndCmd = partProgram.Commands.Add(OBTYPE.DIMENSION_TRUE_END_POSITION, true);
            return retCmd;
        }

        /// <summary>
        /// Gives the reverse of the mapping in getAxisInfo; enum values with no case give the X
        /// location type.
        /// </summary>
        private OBTYPE convertToPCDObjectType(LegacyDimensionPositionAxisTypeEnum axis)
        {
            OBTYPE retOBType = OBTYPE.DIMENSION_TRUE_X_LOCATION;
            switch (axis)
            {
                case LegacyDimensionPositionAxisTypeEnum.X:
                    retOBType = OBTYPE.DIMENSION_TRUE_X_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.Y:
                    retOBType = OBTYPE.DIMENSION_TRUE_Y_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.Z:
                    retOBType = OBTYPE.DIMENSION_TRUE_Z_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.PRAD:
                    retOBType = OBTYPE.DIMENSION_TRUE_PR_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.PANG:
                    retOBType = OBTYPE.DIMENSION_TRUE_PA_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.DD:
                    retOBType = OBTYPE.DIMENSION_TRUE_DD_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.DF:
                    retOBType = OBTYPE.DIMENSION_TRUE_DF_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.LD:
                    retOBType = OBTYPE.DIMENSION_TRUE_LD_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.LF:
                    retOBType = OBTYPE.DIMENSION_TRUE_LF_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.WD:
                    retOBType = OBTYPE.DIMENSION_TRUE_WD_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.WF:
                    retOBType = OBTYPE.DIMENSION_TRUE_WF_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.D1:
                    retOBType = OBTYPE.DIMENSION_TRUE_D1_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.D2:
                    retOBType = OBTYPE.DIMENSION_TRUE_D2_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.D3:
                    retOBType = OBTYPE.DIMENSION_TRUE_D3_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.TP:
                    retOBType = OBTYPE.DIMENSION_TRUE_DIAM_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.FLATNESS:
                    retOBType = OBTYPE.DIMENSION_TRUE_FLATNESS_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.STRAIGHTNESS:
                    retOBType = OBTYPE.DIMENSION_TRUE_STRAIGHTNESS_LOCATION;
                    break;
                case LegacyDimensionPositionAxisTypeEnum.ROUNDNESS:
                    retOBType = OBTYPE.DIMENSION_TRUE_ROUNDNESS_LOCATION;
                    break;
                default:
                    break;
            }
            return retOBType;
        }


        /// <summary>
        /// Serves only as an equality test: it returns 0 when all compared parts match and -1
        /// otherwise, so it cannot be used for ordering. Reference length matches within 1e-05,
        /// while RefID1–3 and RefsFeatureInfo are not compared.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyPosition)
            {
                LegacyPosition pos = obj as LegacyPosition;
                // The base fields and the axis collection are compared first, and the expression
                // stops at the first difference it finds.
                if (base.CompareTo(obj) != 0 ||
                    this.axesOutput.CompareTo(pos.AxesOutput) != 0 ||
                    this.fitToDatums != pos.FitToDatums ||
                    this.perpendicularToCenterLine != pos.PerpendicularToCenterLine ||
                    this.displayAsRadius != pos.DisplayAsRadius ||
                    Math.Abs(this.referenceLength - pos.ReferenceLength) > 1e-05 ||
                    this.useAxisMode != pos.UseAxisMode)
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
            else
                return -1;
        }

        /// <summary>
        /// A deep copy of the axes through the copy constructor; the reference feature info is not
        /// copied.
        /// </summary>
        public override object Clone()
        {
            return new LegacyPosition(this);
        }

        #endregion // Interface Methods
    }

    /// <summary>
    /// An ordered list of axis rows with value-based comparison and deep cloning.
    /// </summary>
    public class LegacyDimensionPositionAxisCollection : List<LegacyDimensionPositionAxisInfo>, IComparable, ICloneable
    {
        /// <summary>
        /// Equal only when both lists have the same count and each pair at the same index compares
        /// equal, so the same rows in a different order count as different.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is LegacyDimensionPositionAxisCollection))
            {
                return -1;
            }
            LegacyDimensionPositionAxisCollection collection = obj as LegacyDimensionPositionAxisCollection;
            if (this.Count != collection.Count)
            {
                return -1;
            }
            for (int i = 0; i < this.Count; i++)
            {
                if (this[i].CompareTo(collection[i]) != 0)
                {
                    return -1;
                }
            }
            return 0;
        }

        /// <summary>
        /// Clones each row so the copy shares no row objects with the source.
        /// </summary>
        public object Clone()
        {
            LegacyDimensionPositionAxisCollection retVal = new LegacyDimensionPositionAxisCollection();
            for (int i = 0; i < this.Count; i++)
            {
                retVal.Add((LegacyDimensionPositionAxisInfo)this[i].Clone());
            }
            return retVal;
        }
    }

    /// <summary>
    /// One reported axis of a position dimension: its name, axis type, nominal, tolerances,
    /// measured results and whether it is reported.
    /// </summary>
    public class LegacyDimensionPositionAxisInfo : IComparable, ICloneable
    {
        private string name = string.Empty;
        private LegacyDimensionPositionAxisTypeEnum type;
        private double nominal;
        private double plusTol;
        private double minusTol;
        private double measured;
        private double deviation;
        private double max;
        private double min;
        private double outTol;
        /// <summary>
        /// Defaults to reported, and every constructor keeps that default unless it copies a value.
        /// </summary>
        private bool outputToReport = true;

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        public LegacyDimensionPositionAxisTypeEnum Type
        {
            get { return type; }
            set { type = value; }
        }

        public double Nominal
        {
            get { return nominal; }
            set { nominal = value; }
        }

        public double PlusTol
        {
            get { return plusTol; }
            set { plusTol = value; }
        }

        public double MinusTol
        {
            get { return minusTol; }
            set { minusTol = value; }
        }

        public double Measured
        {
            get { return measured; }
            set { measured = value; }
        }

        public double Deviation
        {
            get { return deviation; }
            set { deviation = value; }
        }

        public double Max
        {
            get { return max; }
            set { max = value; }
        }

        public double Min
        {
            get { return min; }
            set { min = value; }
        }

        public double OutTol
        {
            get { return outTol; }
            set { outTol = value; }
        }

        public bool OutputToReport
        {
            get { return outputToReport; }
            set { outputToReport = value; }
        }

        /// <summary>
        /// An expression that will be used for the nominal value when commands are created
        /// </summary>
        public string NominalExpression { get; set; }

        public LegacyDimensionFeatureModifierEnum FeatureModifier { get; set; }

		/// <summary>
		/// Gives an X axis with an empty name, all numbers 0, reporting on, no expression and the
		/// modifier enum's default value.
		/// </summary>
		public LegacyDimensionPositionAxisInfo()
        {
            name = string.Empty;
            type = LegacyDimensionPositionAxisTypeEnum.X;
            nominal = 0.0;
            plusTol = 0.0;
            minusTol = 0.0;
            measured = 0.0;
            deviation = 0.0;
            max = 0.0;
            min = 0.0;
            outTol = 0.0;
            outputToReport = true;
        }

        public LegacyDimensionPositionAxisInfo(string _name, LegacyDimensionPositionAxisTypeEnum _type)
        {
            name = _name;
            type = _type;
            plusTol = 0.0;
            minusTol = 0.0;
            nominal = 0.0;
            measured = 0.0;
            deviation = 0.0;
            max = 0.0;
            min = 0.0;
            outTol = 0.0;
            outputToReport = true;
        }

        /// <summary>
        /// Sets only the name, axis and tolerances; the other numbers start at 0.
        /// </summary>
        public LegacyDimensionPositionAxisInfo(string _name, LegacyDimensionPositionAxisTypeEnum _type, double _plusTol, double _minusTol)
        {
            name = _name;
            type = _type;
            plusTol = _plusTol;
            minusTol = _minusTol;
            nominal = 0.0;
            measured = 0.0;
            deviation = 0.0;
            max = 0.0;
            min = 0.0;
            outTol = 0.0;
            outputToReport = true;
        }

        /// <summary>
        /// NominalExpression and FeatureModifier are copied as well.
        /// </summary>
        public LegacyDimensionPositionAxisInfo(LegacyDimensionPositionAxisInfo axisInfo)
        {
            name = axisInfo.Name;
            type = axisInfo.Type;
            nominal = axisInfo.Nominal;
            plusTol = axisInfo.PlusTol;
            minusTol = axisInfo.MinusTol;
            measured = axisInfo.Measured;
            deviation = axisInfo.Deviation;
            max = axisInfo.Max;
            min = axisInfo.Min;
            outTol = axisInfo.OutTol;
            outputToReport = axisInfo.OutputToReport;
            NominalExpression = axisInfo.NominalExpression;
            FeatureModifier = axisInfo.FeatureModifier;
        }

        /// <summary>
        /// An equality test that returns 0 or -1. Doubles match within 1e-05, so nominals of
        /// 1.000004 and 1.000012 match. NominalExpression and FeatureModifier are not compared.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is LegacyDimensionPositionAxisInfo))
            {
                return -1;
            }
            LegacyDimensionPositionAxisInfo axisInfo = obj as LegacyDimensionPositionAxisInfo;
            if (axisInfo.Name != this.Name ||
                axisInfo.Type != this.Type ||
                Math.Abs(axisInfo.Nominal - nominal) > 1e-05 ||
                Math.Abs(axisInfo.PlusTol - this.plusTol) > 1e-05 ||
                Math.Abs(axisInfo.MinusTol - this.minusTol) > 1e-05 ||
                Math.Abs(axisInfo.Measured - this.measured) > 1e-05 ||
                Math.Abs(axisInfo.Deviation - this.deviation) > 1e-05 ||
                Math.Abs(axisInfo.Max - this.max) > 1e-05 ||
                Math.Abs(axisInfo.Min - this.min) > 1e-05 ||
                Math.Abs(axisInfo.OutTol - this.outTol) > 1e-05 ||
                axisInfo.OutputToReport != this.outputToReport)
            {
                return -1;
            }
            else
            {
                return 0;
            }
        }

        /// <summary>
        /// Uses the copy constructor, so the expression and modifier are carried over as well.
        /// </summary>
        public object Clone()
        {
            return new LegacyDimensionPositionAxisInfo(this);
        }
    }

    /// <summary>
    /// Modifier, nominal and tolerance values for one reference feature; CreateCommand passes them
    /// to updteDimCommand by index.
    /// </summary>
    public class DimensionFeatureInfo
	{
		public LegacyDimensionFeatureModifierEnum FeatureModifier { get; set; }
		public double Nominal { get; set; }
		public double UpperTol { get; set; }
		public double LowerTol { get; set; }
	}
}
