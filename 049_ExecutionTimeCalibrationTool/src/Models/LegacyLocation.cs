/*
 * Models a location dimension as a block in a part program: a start command, a run of axis
 * commands and an end command. It converts between that block and an in-memory object.
 * fromPcdmisCommand checks the start type and lets the base class read the shared fields. It then
 * reads the half-angle toggle and walks forward with findNext, turning each recognised axis
 * command into a LegacyDimensionLocationAxisInfo through getAxisInfo until it reaches the end
 * command. CreateCommand goes the other way, appending the start command, one command per axis
 * mapped by convertToPCDObjectType, and the end command.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace ExecutionTimeCalibrationTool.Models
{
    /// <summary>
    /// Adds the axis list and the half-angle flag to the fields LegacyDimension handles; Clone and
    /// the copy constructor give a deep copy of the axes.
    /// </summary>
    public class LegacyLocation : LegacyDimension
    {
        /// <summary>
        /// Filled by fromPcdmisCommand in program order and written out in the same order by
        /// CreateCommand; CompareTo depends on that order.
        /// </summary>
        private LegacyDimensionLocationAxisCollection axesOutput = new LegacyDimensionLocationAxisCollection();
        public LegacyDimensionLocationAxisCollection AxesOutput
        {
            get { return axesOutput; }
            set { axesOutput = value; }
        }

        /// <summary>
        /// Stored as field value 2 when true and 1 when false; on read, any value other than 1
        /// counts as true.
        /// </summary>
        private bool halfAngle;
        public bool HalfAngle
        {
            get { return halfAngle; }
            set { halfAngle = value; }
        }

        /// <summary>
        /// Builds a new one-item list on each get, so callers can change the result without
        /// touching this object.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>()
                {
                    PCDLRN.OBTYPE.DIMENSION_START_LOCATION
                };
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public LegacyLocation()
        {
            axesOutput = new LegacyDimensionLocationAxisCollection();
            halfAngle = false;
        }

        /// <summary>
        /// The result of fromPcdmisCommand is ignored; on a false result the object keeps its
        /// defaults or whatever was already read before the failure.
        /// </summary>
        public LegacyLocation(PCDLRN.Command cmd)
        {
            axesOutput = new LegacyDimensionLocationAxisCollection();
            halfAngle = false;
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Runs the base copy first, then clones each axis so the copy and the source share no axis
        /// objects.
        /// </summary>
        public LegacyLocation(LegacyLocation locationDim)
            : base(locationDim)
        {
            axesOutput = (LegacyDimensionLocationAxisCollection)locationDim.AxesOutput.Clone();
            halfAngle = locationDim.HalfAngle;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The type check sits outside the try, so a command of the wrong type returns false
            // before the base class reads anything.
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_START_LOCATION)
                return false;

            try
            {
                // The shared fields must read successfully before anything specific to location is
                // parsed; a false from the base class stops here.
                if (base.fromPcdmisCommand(cmd))
                {
                    // Example: a field value of 1 gives false and 2 gives true, which matches the
                    // 1 and 2 that toPcdmisCommand writes.
                    halfAngle = !(cmd[PCDLRN.ENUM_FIELD_TYPES.DIM_HALF_ANGLE, 0] == 1);

                    // A fresh collection means a second read on the same object replaces the axes
                    // instead of appending to them.
                    axesOutput = new LegacyDimensionLocationAxisCollection();
                    PCDLRN.Command tempCommand = findNext(cmd);
                    // If no end command follows, findNext eventually returns null and reading its
                    // Type throws; the catch below turns that into false, and the axes read so far
                    // stay in the collection.
                    while (tempCommand.Type != PCDLRN.OBTYPE.DIMENSION_END_LOCATION)
                    {
                        LegacyDimensionLocationAxisInfo axisInfo = getAxisInfo(tempCommand);
                        // Commands between start and end that are not axis types give null and are
                        // skipped.
                        if (axisInfo != null)
                        {
                            axesOutput.Add(axisInfo);
                        }
                        tempCommand = findNext(tempCommand);
                    }
                    return true;
                }
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Writes only the fields of the start command; axis commands are written only in
        /// CreateCommand.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (base.toPcdmisCommand(ref cmd))
            {
                // ID and Feat1 come from the base class and are written after the base has filled
                // its own fields.
                cmd.PutText(ID, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
                cmd.PutText(Feat1, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
                cmd.SetToggleString((halfAngle ? 2 : 1), PCDLRN.ENUM_FIELD_TYPES.DIM_HALF_ANGLE, 0);

                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Finds the command after cmd by a linear scan of its parent collection from index 1 to
        /// Count, matching on the unique-ID string rather than by reference. Returns null when cmd
        /// is the last item or when no item matches. Each call is a full scan, so reading a
        /// location with many axes scans the list once per axis.
        /// </summary>
        private PCDLRN.Command findNext(PCDLRN.Command cmd)
        {
            PCDLRN.Command foundCommand = null;
            PCDLRN.Command nextCommand = null;

            PCDLRN.Commands commands = cmd.Parent;
            bool commandFound = false;
            for (int commandIndex = 1; commandIndex <= commands.Count; ++commandIndex)
            {
                // This flag was set on the previous pass, so this pass takes the item right after
                // the match.
                if (commandFound)
                {
                    nextCommand = commands.Item(commandIndex);
                    break;
                }

                foundCommand = commands.Item(commandIndex);
                if (String.Compare(getCommandUID(cmd), getCommandUID(foundCommand)) == 0)
                {
                    commandFound = true;
                }
            }

            return nextCommand;
        }

        /// <summary>
        /// Joins the part id and the command id as decimal strings with no separator; for example,
        /// part 2 and command 15 give "215".
        /// </summary>
        private string getCommandUID(PCDLRN.Command cmd)
        {
            int part_id = 0;
            int command_id = 0;
            cmd.GetUniqueID(ref part_id, ref command_id);

            return part_id.ToString() + command_id.ToString();
        }

        private void getAxisData(PCDLRN.Command axisCommand, ref LegacyDimensionLocationAxisInfo axisInfo)
        {
            axisInfo.Nominal = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0));
            axisInfo.PlusTol = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0));
            axisInfo.MinusTol = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0));
            axisInfo.Measured = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED, 0));
            axisInfo.Deviation = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION, 0));
            axisInfo.OutTol = Convert.ToDouble(axisCommand.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_OUTTOL, 0));
            axisInfo.OutputToReport = (axisCommand[PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TO_REPORT, 0] == 2) ? true : false;
        }

        /// <summary>
        /// Returns null for command types with no case below.
        /// </summary>
        private LegacyDimensionLocationAxisInfo getAxisInfo(PCDLRN.Command axisCommand)
        {
            LegacyDimensionLocationAxisInfo axisInfo = null;
            // Each case sets the short name and the axis enum, then reads the same fields through
            // getAxisData; PR and PA map to PRAD and PANG, and the three form cases use two-letter
            // names.
            switch (axisCommand.Type)
            {
                case PCDLRN.OBTYPE.DIMENSION_X_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("X", LegacyDimensionLocationAxisTypeEnum.X);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_Y_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("Y", LegacyDimensionLocationAxisTypeEnum.Y);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_Z_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("Z", LegacyDimensionLocationAxisTypeEnum.Z);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_D_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("D", LegacyDimensionLocationAxisTypeEnum.D);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_R_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("R", LegacyDimensionLocationAxisTypeEnum.R);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_A_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("A", LegacyDimensionLocationAxisTypeEnum.A);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_L_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("L", LegacyDimensionLocationAxisTypeEnum.L);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_H_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("H", LegacyDimensionLocationAxisTypeEnum.H);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_V_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("V", LegacyDimensionLocationAxisTypeEnum.V);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_PR_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("PR", LegacyDimensionLocationAxisTypeEnum.PRAD);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_PA_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("PA", LegacyDimensionLocationAxisTypeEnum.PANG);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_T_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("T", LegacyDimensionLocationAxisTypeEnum.T);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_FLATNESS_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("FL", LegacyDimensionLocationAxisTypeEnum.FLATNESS);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("ST", LegacyDimensionLocationAxisTypeEnum.STRAIGHTNESS);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
                case PCDLRN.OBTYPE.DIMENSION_ROUNDNESS_LOCATION:
                    {
                        axisInfo = new LegacyDimensionLocationAxisInfo("RN", LegacyDimensionLocationAxisTypeEnum.ROUNDNESS);
                        getAxisData(axisCommand, ref axisInfo);
                        break;
                    }
            }

            return axisInfo;
        }

        /// <summary>
        /// Appends the start command, then one command per axis in collection order, then the end
        /// command, giving a block that fromPcdmisCommand can read back. Returns the start command,
        /// or null if it could not be added.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_START_LOCATION, true);

            if (newCommand != null)
            {
                // The result is not checked, so axis commands are added even if the start fields
                // could not be written.
                toPcdmisCommand(ref newCommand);

                for (int index = 0; index < axesOutput.Count; ++index)
                {
                    LegacyDimensionLocationAxisInfo axis = axesOutput[index];
                    // Maps the axis enum back to its command type, the reverse of the mapping in
                    // getAxisInfo.
                    PCDLRN.OBTYPE obType = convertToPCDObjectType(axis.Type);
                    PCDLRN.Command axisCommand = partProgram.Commands.Add(obType, true);

                    // Only the nominal and the two tolerances are written; measured, deviation,
                    // out-of-tolerance, name and OutputToReport are not put back. Numbers are
                    // formatted with double.ToString in the current culture.
                    axisCommand.PutText(axis.Nominal.ToString(), PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0);
                    axisCommand.PutText(axis.PlusTol.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
                    axisCommand.PutText(axis.MinusTol.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0);

                    // An expression, when present, is set after the plain value of the same field.
                    if (!String.IsNullOrEmpty(axis.NominalExpr))
                        axisCommand.SetExpression(axis.NominalExpr, PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0);

                    if (!String.IsNullOrEmpty(axis.PlusExpr))
                        axisCommand.SetExpression(axis.PlusExpr, PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0);

                    if (!String.IsNullOrEmpty(axis.MinusExpr))
                        axisCommand.SetExpression(axis.MinusExpr, PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0);
                }
            }

            // Added whether or not the start command was created.
            partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_END_LOCATION, true);
            
            return newCommand;
        }

        private PCDLRN.OBTYPE convertToPCDObjectType(LegacyDimensionLocationAxisTypeEnum axis)
        {
            // Any enum value without a case below falls back to the X command type.
            PCDLRN.OBTYPE obType = PCDLRN.OBTYPE.DIMENSION_X_LOCATION;

            switch (axis)
            {
                case LegacyDimensionLocationAxisTypeEnum.X:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_X_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.Y:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_Y_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.Z:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_Z_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.D:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_D_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.R:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_R_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.A:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_A_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.L:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_L_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.H:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_H_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.V:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_V_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.PRAD:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_PR_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.PANG:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_PA_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.FLATNESS:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_FLATNESS_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.STRAIGHTNESS:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.ROUNDNESS:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_ROUNDNESS_LOCATION;
                        break;
                    }
                case LegacyDimensionLocationAxisTypeEnum.T:
                    {
                        obType = PCDLRN.OBTYPE.DIMENSION_T_LOCATION;
                        break;
                    }
            }

            return obType;
        }

        /// <summary>
        /// Acts as an equality check only. It returns 0 when the base fields, HalfAngle and the
        /// axes in order all match, and -1 otherwise, so it gives no ordering.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyLocation)
            {
                LegacyLocation source = obj as LegacyLocation;
                if (base.CompareTo(obj) != 0 || halfAngle != source.HalfAngle ||
                    axesOutput.CompareTo(source.AxesOutput) != 0)
                {
                    return -1;
                }

                return 0;
            }
            else
                return -1;
        }

        public override object Clone() 
            { return new LegacyLocation(this); }
    }

    /// <summary>
    /// A list of axes with element-by-element equality and a deep copy.
    /// </summary>
    public class LegacyDimensionLocationAxisCollection : List<LegacyDimensionLocationAxisInfo>, IComparable, ICloneable
    {
        /// <summary>
        /// Equal only when both lists have the same count and each pair at the same index compares
        /// equal. Example: [X, Y] against [Y, X] gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is LegacyDimensionLocationAxisCollection))
                return -1;

            LegacyDimensionLocationAxisCollection source = obj as LegacyDimensionLocationAxisCollection;
            if (this.Count != source.Count)
                return -1;

            for (int index=0; index<this.Count; ++index)
                {
                    if (this[index].CompareTo(source[index]) != 0)
                        return -1;
                }

            return 0;
        }

        /// <summary>
        /// Clones each element, so changes to the axes of the copy do not reach the source.
        /// </summary>
        public object Clone()
        {
            LegacyDimensionLocationAxisCollection locationCollections = new LegacyDimensionLocationAxisCollection();
            for (int x = 0; x < this.Count; ++x)
            {
                locationCollections.Add((LegacyDimensionLocationAxisInfo)this[x].Clone());
            }

            return locationCollections;
        }
    }

    /// <summary>
    /// Holds one axis row: its name and type, nominal, tolerances, measured results, optional
    /// expression strings and report flag.
    /// </summary>
    public class LegacyDimensionLocationAxisInfo : IComparable, ICloneable
    {
        private string name = String.Empty;
        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        private LegacyDimensionLocationAxisTypeEnum type;
        public LegacyDimensionLocationAxisTypeEnum Type
        {
            get { return type; }
            set { type = value; }
        }

        private double nominal;
        public double Nominal
        {
            get { return nominal; }
            set { nominal = value; }
        }

        private double plusTol;
        public double PlusTol
        {
            get { return plusTol; }
            set { plusTol = value; }
        }

        private double minusTol;
        public double MinusTol
        {
            get { return minusTol; }
            set { minusTol = value; }
        }

        private double measured;
        public double Measured
        {
            get { return measured; }
            set { measured = value; }
        }

        private double deviation;
        public double Deviation
        {
            get { return deviation; }
            set { deviation = value; }
        }

        private double outTol;
        public double OutTol
        {
            get { return outTol; }
            set { outTol = value; }
        }

        public string PlusExpr { get; set; }
        public string MinusExpr { get; set; }
        public string NominalExpr { get; set; }

        /// <summary>
        /// Both constructors also leave this true; a read from a command sets it from the command
        /// field.
        /// </summary>
        private bool outputToReport = true;

        public bool OutputToReport
        {
            get { return outputToReport; }
            set { outputToReport = value; }
        }

        public LegacyDimensionLocationAxisInfo()
        {
            name = String.Empty;
            type = LegacyDimensionLocationAxisTypeEnum.X;
            nominal = 0;
            plusTol = 0;
            minusTol = 0;
            measured = 0;
            deviation = 0;
            outTol = 0;
            outputToReport = true;
        }

        public LegacyDimensionLocationAxisInfo(string _name, LegacyDimensionLocationAxisTypeEnum _type)
        {
            name = _name;
            type = _type;
            plusTol = 0;
            minusTol = 0;
            nominal = 0;
            measured = 0;
            deviation = 0;
            outTol = 0;
            outputToReport = true;
        }

        /// <summary>
        /// The three expression strings are copied, but CompareTo ignores them.
        /// </summary>
        public LegacyDimensionLocationAxisInfo(LegacyDimensionLocationAxisInfo axisInfo)
        {
            name = axisInfo.Name;
            type = axisInfo.Type;
            nominal = axisInfo.Nominal;
            plusTol = axisInfo.PlusTol;
            minusTol = axisInfo.MinusTol;
            measured = axisInfo.Measured;
            deviation = axisInfo.Deviation;
            outTol = axisInfo.OutTol;
            outputToReport = axisInfo.OutputToReport;
            PlusExpr = axisInfo.PlusExpr;
            MinusExpr = axisInfo.MinusExpr;
            NominalExpr = axisInfo.NominalExpr;
        }

        /// <summary>
        /// Equality only, returning 0 or -1. Name, type and the report flag must match exactly, and
        /// each double may differ by up to 0.00001. Example: nominals 10.000004 and 10.0 differ by
        /// 0.000004 and count as equal, while 10.00002 and 10.0 differ by 0.00002 and give -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is LegacyDimensionLocationAxisInfo))
                return -1;

            LegacyDimensionLocationAxisInfo source = obj as LegacyDimensionLocationAxisInfo;

            if (source.Name != this.name || source.Type != this.type ||
                (Math.Abs(source.Nominal - this.nominal) > 0.00001) || 
                (Math.Abs(source.PlusTol - this.plusTol) > 0.00001) || 
                (Math.Abs(source.MinusTol - this.minusTol) > 0.00001) || 
                (Math.Abs(source.Measured - this.measured) > 0.00001) || 
                (Math.Abs(source.Deviation - this.deviation) > 0.00001) || 
                (Math.Abs(source.OutTol - this.outTol) > 0.00001) ||
                source.OutputToReport != this.outputToReport)
                return -1;

            return 0;
        }

        /// <summary>
        /// Delegates to the copy constructor, so the expression strings are copied too.
        /// </summary>
        public object Clone()
            { return new LegacyDimensionLocationAxisInfo(this); }
    }
}
