/*
 * Maps several PCDLRN settings commands onto editable objects: clearance planes, dimension format,
 * display precision, gap-only, positive reporting, retrolinear-only and any-order execution
 * tolerance. Each class that lists SupportedCommandTypes follows one pattern. fromPcdmisCommand
 * checks the command type and reads fields, and toPcdmisCommand writes them back. CreateCommand
 * appends a new command of the supported type to a part program and then fills it. Clone copies
 * through the copy constructor, and CompareTo reports 0 for equal values and -1 otherwise.
 * DimensionFormat splits one command between two helper objects, DimensionAttributes and
 * DimensionOutputs, which both read and write that same command.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Holds an entry and an exit clearance plane, each an axis plus a distance, and an on/off
    /// flag. Entry values sit at index 1 and exit values at index 2 of the WORK_PLANE and DISTANCE
    /// fields of a CLEARANCE_PLANE command.
    /// </summary>
    public class ClearancePlanes : ParameterChange
    {
        AxisType workPlane; //Entry
        double distance1; //Entry
        AxisType passThroughPlane; //Exit
        double distance2; //Exit
        /// <summary>
        /// Stored in the AUTO_CLEAR_PLANE toggle, where only value 2 reads as on.
        /// </summary>
        bool isOn; //Skip Feature

        public AxisType WorkPlane
        {
            get { return workPlane; }
            set { workPlane = value; }
        }

        public double Distance1
        {
            get { return distance1; }
            set { distance1 = value; }
        }

        public AxisType PassThroughPlane
        {
            get { return passThroughPlane; }
            set { passThroughPlane = value; }
        }

        public double Distance2
        {
            get { return distance2; }
            set { distance2 = value; }
        }

        public bool IsOn
        {
            get { return isOn; }
            set { isOn = value; }
        }

        //constructors
        public ClearancePlanes()
        {
            initialize();
        }

        /// <summary>
        /// initialize runs first so that, when the command is not a CLEARANCE_PLANE and
        /// fromPcdmisCommand returns false before reading anything, the object keeps the defaults
        /// instead of zeroed fields.
        /// </summary>
        public ClearancePlanes(PCDLRN.Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies the five settings field by field without running initialize, since every field is
        /// assigned here.
        /// </summary>
        public ClearancePlanes(ClearancePlanes input)
        {
            workPlane = input.WorkPlane;
            distance1 = input.Distance1;
            passThroughPlane = input.PassThroughPlane;
            distance2 = input.Distance2;
            isOn = input.IsOn;
        }

        /// <summary>
        /// Shared by the parameterless and command constructors so that both start from the same
        /// defaults, with an exit distance of 2 rather than 0.
        /// </summary>
        private void initialize()
        {
            workPlane = AxisType.ZPLUS;
            distance1 = 0.0;
            passThroughPlane = AxisType.ZPLUS;
            distance2 = 2.0;
            isOn = false;
        }

        //interface implementations
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.CLEARANCE_PLANE };
            }
        }

        /// <summary>
        /// The added command already has the CLEARANCE_PLANE type, so toPcdmisCommand passes its
        /// type check and writes every field before the command is returned.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CLEARANCE_PLANE, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Both planes come from the same WORK_PLANE field, told apart by index 1 for entry and 2
        /// for exit. The toggle integer is cast straight to AxisType, so the enum's numbers must
        /// match the command's toggle numbering. Distances that do not parse become 0.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CLEARANCE_PLANE) return false;
            workPlane = (AxisType)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.WORK_PLANE, 1);
            passThroughPlane = (AxisType)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.WORK_PLANE, 2);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 1), out distance1);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 2), out distance2);
            // Any toggle value other than 2 reads as off; toPcdmisCommand writes 2 or 1, so a
            // round trip keeps the flag.
            isOn = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.AUTO_CLEAR_PLANE, 0) == 2);
            return true;
        }

        /// <summary>
        /// Writes with the same field and index layout that fromPcdmisCommand reads, so reading a
        /// command written here gives back the same planes, distances and flag.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CLEARANCE_PLANE) return false;
            cmd.SetToggleString((int)workPlane, PCDLRN.ENUM_FIELD_TYPES.WORK_PLANE, 1);
            cmd.PutText(distance1.ToString(), PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 1);
            cmd.SetToggleString((int)passThroughPlane, PCDLRN.ENUM_FIELD_TYPES.WORK_PLANE, 2);
            cmd.PutText(distance2.ToString(), PCDLRN.ENUM_FIELD_TYPES.DISTANCE, 2);
            cmd.SetToggleString(isOn ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.AUTO_CLEAR_PLANE, 0);
            return true;
        }

        public override object Clone()
        {
            return new ClearancePlanes(this);
        }

        /// <summary>
        /// Planes and the flag must match exactly, while each distance may differ by less than
        /// 0.00001. For example, a Distance2 of 2.0 against 2.000005 still gives 0.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ClearancePlanes)) return -1;
            ClearancePlanes input = obj as ClearancePlanes;
            if (workPlane != input.WorkPlane) return -1;
            if (!(System.Math.Abs(distance1 - input.Distance1) < 0.00001)) return -1;
            if (passThroughPlane != input.PassThroughPlane) return -1;
            if (!(System.Math.Abs(distance2 - input.Distance2) < 0.00001)) return -1;
            if (isOn != input.IsOn) return -1;
            return 0;
        }
    }

    /// <summary>
    /// Represents a DIMENSION_FORMAT command by delegating to two parts: DimensionAttributes for
    /// the six display flags and DimensionOutputs for the seven report heading slots. Both parts
    /// read and write the same command object.
    /// </summary>
    public class DimensionFormat : DimensionParameter
    {
        DimensionAttributes attributes;

        public DimensionAttributes Attributes
        {
            get { return attributes; }
            set { attributes = value; }
        }

        DimensionOutputs outputs;

        public DimensionOutputs Outputs
        {
            get { return outputs; }
            set { outputs = value; }
        }

        //constructors
        public DimensionFormat()
        {
            attributes = new DimensionAttributes();
            outputs = new DimensionOutputs();
        }

        /// <summary>
        /// The parts are created before fromPcdmisCommand because it calls into both; without them
        /// the read would throw a NullReferenceException.
        /// </summary>
        public DimensionFormat(PCDLRN.Command cmd)
        {
            attributes = new DimensionAttributes();
            outputs = new DimensionOutputs();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Clones each part, so editing the copy's attributes or outputs leaves input unchanged.
        /// </summary>
        public DimensionFormat(DimensionFormat input) : base(input)
        {
            attributes = input.Attributes.Clone() as DimensionAttributes;
            outputs = input.outputs.Clone() as DimensionOutputs;
        }

        //interface implementation
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.DIMENSION_FORMAT }; }
        }

        /// <summary>
        /// The new command passes through both parts' writers, so the flags and the headings land
        /// on it together.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_FORMAT, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// The type check here returns false before either part is touched.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_FORMAT) return false;
            // Both parts repeat the DIMENSION_FORMAT check already passed here, so both run; &&
            // would skip outputs only if attributes returned false.
            return attributes.fromPcdmisCommand(cmd) && outputs.fromPcdmisCommand(cmd);
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_FORMAT) return false;
            return attributes.toPcdmisCommand(ref cmd) && outputs.toPcdmisCommand(ref cmd);
        }

        public override object Clone()
        {
            return new DimensionFormat(this);
        }

        /// <summary>
        /// Equal only when both parts compare as 0.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is DimensionFormat)) return -1;
            DimensionFormat input = obj as DimensionFormat;
            if (attributes.CompareTo(input.attributes) != 0) return -1;
            if (outputs.CompareTo(input.outputs) != 0) return -1;
            return 0;
        }
    }

    /// <summary>
    /// Six display flags of a DIMENSION_FORMAT command. Each flag has its own toggle field and its
    /// own value meaning on, and 7 is written for off.
    /// </summary>
    public class DimensionAttributes : IComparable, ICloneable, IPCDCommandConvertable
    {
        bool showText;

        public bool ShowText
        {
            get { return showText; }
            set { showText = value; }
        }

        bool showOptions;

        public bool ShowOptions
        {
            get { return showOptions; }
            set { showOptions = value; }
        }

        bool displayId;

        public bool DisplayId
        {
            get { return displayId; }
            set { displayId = value; }
        }
        bool showHeadings;

        public bool ShowHeadings
        {
            get { return showHeadings; }
            set { showHeadings = value; }
        }
        bool showSymbols;

        public bool ShowSymbols
        {
            get { return showSymbols; }
            set { showSymbols = value; }
        }
        bool showStandardDeviation;

        public bool ShowStandardDeviation
        {
            get { return showStandardDeviation; }
            set { showStandardDeviation = value; }
        }

        //constructors
        public DimensionAttributes()
        {
            showText = true;
            showOptions = true;
            displayId = false;
            showHeadings = true;
            showSymbols = true;
            showStandardDeviation = false;
        }

        public DimensionAttributes(DimensionAttributes input)
        {
            showText = input.ShowText;
            showOptions = input.ShowOptions;
            displayId = input.DisplayId;
            showHeadings = input.ShowHeadings;
            showSymbols = input.ShowSymbols;
            showStandardDeviation = input.ShowStandardDeviation;
        }

        //interface implementations
        public object Clone()
        {
            return new DimensionAttributes(this);
        }

        /// <summary>
        /// All six flags must match to give 0; any difference, another type or null gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is DimensionAttributes)) return -1;
            DimensionAttributes input = obj as DimensionAttributes;
            return (showText == input.ShowText && showOptions == input.ShowOptions && displayId == input.DisplayId
                && showHeadings == input.ShowHeadings && showSymbols == input.ShowSymbols && showStandardDeviation == input.ShowStandardDeviation) ? 0 : -1;
        }

        /// <summary>
        /// A flag is true only when its toggle holds that flag's own value; for example,
        /// ShowHeadings needs 3 and DisplayId needs 6. Any other value, including the 7 written for
        /// off, reads as false. The type check also guards calls made directly rather than through
        /// DimensionFormat.
        /// </summary>
        public bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_FORMAT) return false;
            ShowText = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_TEXT, 0) == 1);
            ShowOptions = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_TEXT_OPTIONS, 0) == 2);
            DisplayId = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DISPLAY_ID, 0) == 6);
            ShowHeadings = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_HEADINGS, 0) == 3);
            ShowSymbols = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DEVIATION_SYMBOLS, 0) == 4);
            ShowStandardDeviation = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.STANDARD_DEVIATION, 0) == 5);
            return true;
        }

        /// <summary>
        /// Mirrors fromPcdmisCommand: each flag writes its own value when true and 7 when false. So
        /// ShowText true writes 1 and reads back as true, while false writes 7 and reads back as
        /// false.
        /// </summary>
        public bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_FORMAT) return false;
            cmd.SetToggleString(ShowText ? 1 : 7, PCDLRN.ENUM_FIELD_TYPES.DIM_TEXT, 0);
            cmd.SetToggleString(ShowOptions ? 2 : 7, PCDLRN.ENUM_FIELD_TYPES.DIM_TEXT_OPTIONS, 0);
            cmd.SetToggleString(DisplayId ? 6 : 7, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_ID, 0);
            cmd.SetToggleString(ShowHeadings ? 3 : 7, PCDLRN.ENUM_FIELD_TYPES.SHOW_HEADINGS, 0);
            cmd.SetToggleString(ShowSymbols ? 4 : 7, PCDLRN.ENUM_FIELD_TYPES.DEVIATION_SYMBOLS, 0);
            cmd.SetToggleString(ShowStandardDeviation ? 5 : 7, PCDLRN.ENUM_FIELD_TYPES.STANDARD_DEVIATION, 0);
            return true;
        }
    }

    /// <summary>
    /// Seven report column headings of a DIMENSION_FORMAT command, with Field1 to Field7 mapped to
    /// DIM_HEADING indexes 1 to 7.
    /// </summary>
    public class DimensionOutputs : IComparable, ICloneable, IPCDCommandConvertable
    {
        DimHeadingEnum field1; //1st out column on report
        public DimHeadingEnum Field1
        {
            get { return field1; }
            set { field1 = value; }
        }

        DimHeadingEnum field2; //2nd out column on report
        public DimHeadingEnum Field2
        {
            get { return field2; }
            set { field2 = value; }
        }

        DimHeadingEnum field3; //3rd out column on report
        public DimHeadingEnum Field3
        {
            get { return field3; }
            set { field3 = value; }
        }

        DimHeadingEnum field4; //4th out column on report
        public DimHeadingEnum Field4
        {
            get { return field4; }
            set { field4 = value; }
        }

        DimHeadingEnum field5; //5th out column on report
        public DimHeadingEnum Field5
        {
            get { return field5; }
            set { field5 = value; }
        }

        DimHeadingEnum field6; //6th out column on report
        public DimHeadingEnum Field6
        {
            get { return field6; }
            set { field6 = value; }
        }

        DimHeadingEnum field7; //7th out column on report
        public DimHeadingEnum Field7
        {
            get { return field7; }
            set { field7 = value; }
        }

        //constructors
        public DimensionOutputs()
        {
            field1 = DimHeadingEnum.EMPTY;
            field2 = DimHeadingEnum.EMPTY;
            field3 = DimHeadingEnum.EMPTY;
            field4 = DimHeadingEnum.EMPTY;
            field5 = DimHeadingEnum.EMPTY;
            field6 = DimHeadingEnum.EMPTY;
            field7 = DimHeadingEnum.EMPTY;
        }

        public DimensionOutputs(DimensionOutputs input)
        {
            field1 = input.Field1;
            field2 = input.Field2;
            field3 = input.Field3;
            field4 = input.Field4;
            field5 = input.Field5;
            field6 = input.Field6;
            field7 = input.Field7;
        }

        //interface implementations
        public object Clone()
        {
            return new DimensionOutputs(this);
        }

        /// <summary>
        /// Slot-by-slot equality: it gives 0 only when all seven headings match in order, so the
        /// same headings in a different order give -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is DimensionOutputs)) return -1;
            DimensionOutputs input = obj as DimensionOutputs;
            return (field1 == input.Field1 && field2 == input.Field2 && field3 == input.Field3 && field4 == input.Field4 
                && field5 == input.Field5 && field6 == input.Field6 && field7 == input.field7) ? 0 : -1;
        }

        /// <summary>
        /// The cast accepts any integer the command returns, so DimHeadingEnum's numbering must
        /// match the command's heading toggle values. Slot n is always read from index n.
        /// </summary>
        public bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_FORMAT) return false;
            field1 = (DimHeadingEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 1);
            field2 = (DimHeadingEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 2);
            field3 = (DimHeadingEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 3);
            field4 = (DimHeadingEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 4);
            field5 = (DimHeadingEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 5);
            field6 = (DimHeadingEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 6);
            field7 = (DimHeadingEnum)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 7);
            return true;
        }

        /// <summary>
        /// Writes each slot's enum integer to the same index it is read from, so a round trip keeps
        /// the column order.
        /// </summary>
        public bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_FORMAT) return false;
            cmd.SetToggleString((int)field1, PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 1);
            cmd.SetToggleString((int)field2, PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 2);
            cmd.SetToggleString((int)field3, PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 3);
            cmd.SetToggleString((int)field4, PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 4);
            cmd.SetToggleString((int)field5, PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 5);
            cmd.SetToggleString((int)field6, PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 6);
            cmd.SetToggleString((int)field7, PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 7);
            return true;
        }
    }

    /// <summary>
    /// Common base for the dimension settings classes below. It holds no state and its constructors
    /// do nothing, so a subclass copy constructor that calls base(input) copies nothing extra
    /// through it.
    /// </summary>
    public class DimensionParameter : ParameterChange //To import DIM commands
    {
        //constructors
        public DimensionParameter()
        {
        }

        public DimensionParameter(PCDLRN.Command cmd)
        {
        }

        public DimensionParameter(DimensionParameter input)
        {
        }
    }

    /// <summary>
    /// Wraps the PRECISION text field of a DISPLAYPRECISION command as an integer.
    /// </summary>
    public class DisplayPrecision : DimensionParameter
    {
        int precision; //number of decimal places, from 0 to 12
        public int Precision
        {
            get { return precision; }
            set { precision = value; }
        }

        //constructors
        public DisplayPrecision()
        {
            precision = 3;
        }

        /// <summary>
        /// No default is set before reading, so a command of another type leaves precision at 0
        /// rather than the 3 of the parameterless constructor.
        /// </summary>
        public DisplayPrecision(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public DisplayPrecision(DisplayPrecision input) : base(input)
        {
            precision = input.Precision;
        }

        //interface implementation
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.DISPLAYPRECISION }; }
        }

        /// <summary>
        /// precision is written as plain integer text; for example, 3 becomes "3".
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DISPLAYPRECISION, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// int.TryParse accepts only whole-number text. Text such as "3.5" sets precision to 0, and
        /// the method still returns true.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DISPLAYPRECISION) return false;
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.PRECISION, 0), out precision);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DISPLAYPRECISION) return false;
            cmd.PutText(precision.ToString(), PCDLRN.ENUM_FIELD_TYPES.PRECISION, 0);
            return true;
        }

        public override object Clone()
        {
            return new DisplayPrecision(this);
        }

        /// <summary>
        /// Exact integer comparison: 0 only for the same precision.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is DisplayPrecision)) return -1;
            DisplayPrecision input = obj as DisplayPrecision;
            if (precision != input.Precision) return -1;
            return 0;
        }
    }

    /// <summary>
    /// One on/off setting kept in the GAP_ONLY_TYPE toggle, where 2 means on and 1 is written for
    /// off.
    /// </summary>
    public class GapOnly : DimensionParameter
    {
        bool isOn;

        public bool IsOn
        {
            get { return isOn; }
            set { isOn = value; }
        }

        //constructors
        public GapOnly()
        {
            isOn = true;
        }

        /// <summary>
        /// A command of another type leaves isOn at false, unlike the true of the parameterless
        /// constructor.
        /// </summary>
        public GapOnly(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public GapOnly(GapOnly input) : base(input)
        {
            isOn = input.IsOn;
        }

        //interface implementation
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.GAP_ONLY }; }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.GAP_ONLY, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Any toggle value other than 2 reads as off.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.GAP_ONLY) return false;
            isOn = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.GAP_ONLY_TYPE, 0) == 2);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.GAP_ONLY) return false;
            cmd.SetToggleString(isOn ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.GAP_ONLY_TYPE, 0);
            return true;
        }

        public override object Clone()
        {
            return new GapOnly(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is GapOnly)) return -1;
            GapOnly input = obj as GapOnly;
            if (isOn != input.IsOn) return -1;
            return 0;
        }
    }

    /// <summary>
    /// Four settings of a POSITIVE_REPORTING command: a display option and one flag for each axis,
    /// each in its own toggle field.
    /// </summary>
    public class PositiveReporting : DimensionParameter
    {
        bool deviationsOnly;
        public bool DeviationsOnly
        {
            get { return deviationsOnly; }
            set { deviationsOnly = value; }
        }

        bool reportX;
        public bool ReportX
        {
            get { return reportX; }
            set { reportX = value; }
        }

        bool reportY;
        public bool ReportY
        {
            get { return reportY; }
            set { reportY = value; }
        }

        bool reportZ;
        public bool ReportZ
        {
            get { return reportZ; }
            set { reportZ = value; }
        }

        //constructors
        public PositiveReporting()
        {
            deviationsOnly = true;
            reportX = false;
            reportY = false;
            reportZ = false;
        }

        /// <summary>
        /// A command of another type leaves all four flags false, including deviationsOnly, which
        /// the parameterless constructor sets to true.
        /// </summary>
        public PositiveReporting(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public PositiveReporting(PositiveReporting input) : base(input)
        {
            deviationsOnly = input.DeviationsOnly;
            reportX = input.ReportX;
            reportY = input.ReportY;
            reportZ = input.ReportZ;
        }

        //interface implementation
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.POSITIVE_REPORTING }; }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.POSITIVE_REPORTING, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Each axis flag is on only when its toggle holds that axis's own value: 1 for X, 2 for Y
        /// and 3 for Z. The display option counts as deviations-only when its toggle holds 2.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.POSITIVE_REPORTING) return false;
            deviationsOnly = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.POS_REPT_DISPLAY_OPTION, 0) == 2);
            reportX = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.POS_REPORT_AXIS_X, 0) == 1);
            reportY = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.POS_REPORT_AXIS_Y, 0) == 2);
            reportZ = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.POS_REPORT_AXIS_Z, 0) == 3);
            return true;
        }

        /// <summary>
        /// Off is written as 4 for every axis and as 1 for the display option, values that
        /// fromPcdmisCommand reads back as false. For example, ReportY false writes 4 and reads
        /// back false.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.POSITIVE_REPORTING) return false;
            cmd.SetToggleString(deviationsOnly ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.POS_REPT_DISPLAY_OPTION, 0);
            cmd.SetToggleString(reportX ? 1 : 4, PCDLRN.ENUM_FIELD_TYPES.POS_REPORT_AXIS_X, 0);
            cmd.SetToggleString(reportY ? 2 : 4, PCDLRN.ENUM_FIELD_TYPES.POS_REPORT_AXIS_Y, 0);
            cmd.SetToggleString(reportZ ? 3 : 4, PCDLRN.ENUM_FIELD_TYPES.POS_REPORT_AXIS_Z, 0);
            return true;
        }

        public override object Clone()
        {
            return new PositiveReporting(this);
        }

        /// <summary>
        /// All four flags must match; the checks stop at the first difference.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is PositiveReporting)) return -1;
            PositiveReporting input = obj as PositiveReporting;
            if (deviationsOnly != input.DeviationsOnly) return -1;
            if (reportX != input.ReportX) return -1;
            if (reportY != input.ReportY) return -1;
            if (reportZ != input.ReportZ) return -1;
            return 0;
        }
    }

    /// <summary>
    /// Same shape as GapOnly, using the RETROLINEAR_ONLY command and its RET_ONLY_TYPE toggle,
    /// where 2 is on and 1 is written for off.
    /// </summary>
    public class RetroLinearOnly : DimensionParameter
    {
        bool isOn;

        public bool IsOn
        {
            get { return isOn; }
            set { isOn = value; }
        }

        //constructors
        public RetroLinearOnly()
        {
            isOn = true;
        }

        /// <summary>
        /// A command of another type leaves isOn at false, unlike the true of the parameterless
        /// constructor.
        /// </summary>
        public RetroLinearOnly(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public RetroLinearOnly(RetroLinearOnly input) : base(input)
        {
            isOn = input.IsOn;
        }

        //interface implementation
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.RETROLINEAR_ONLY }; }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.RETROLINEAR_ONLY, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.RETROLINEAR_ONLY) return false;
            isOn = (cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.RET_ONLY_TYPE, 0) == 2);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.RETROLINEAR_ONLY) return false;
            cmd.SetToggleString(isOn ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.RET_ONLY_TYPE, 0);
            return true;
        }

        public override object Clone()
        {
            return new RetroLinearOnly(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is RetroLinearOnly)) return -1;
            RetroLinearOnly input = obj as RetroLinearOnly;
            if (isOn != input.IsOn) return -1;
            return 0;
        }
    }

    /// <summary>
    /// Holds the F_TOLERANCE text field of an ANYORDER_EXECUTETOL command as a double.
    /// </summary>
    public class ExecuteOrderTolerance : ParameterChange
    {
        double tolerance; //float from -999.9999999 to 9999.9999999.  Converting to a double for simplicity

        public double Tolerance
        {
            get { return tolerance; }
            set { tolerance = value; }
        }

        //constructors
        public ExecuteOrderTolerance()
        {
            initialize();
        }

        public ExecuteOrderTolerance(PCDLRN.Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        public ExecuteOrderTolerance(ExecuteOrderTolerance input)
        {
            tolerance = input.Tolerance;
        }

        private void initialize()
        {
            tolerance = 0.0;
        }

        //interface implementations
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.ANYORDER_EXECUTETOL };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.ANYORDER_EXECUTETOL, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Text that does not parse as a double sets tolerance to 0, and the method still returns
        /// true.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.ANYORDER_EXECUTETOL) return false;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0), out tolerance);
            return true;
        }

        /// <summary>
        /// The tolerance is written back as double text in the same field and index it is read
        /// from.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.ANYORDER_EXECUTETOL) return false;
            cmd.PutText(tolerance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            return true;
        }

        public override object Clone()
        {
            return new ExecuteOrderTolerance(this);
        }

        /// <summary>
        /// Equal when the tolerances differ by less than 0.00001. For example, 0.5 against 0.500009
        /// gives 0, and against 0.50002 gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ExecuteOrderTolerance)) return -1;
            ExecuteOrderTolerance input = obj as ExecuteOrderTolerance;
            if (!(System.Math.Abs(tolerance - input.Tolerance) < 0.00001)) return -1;
            return 0;
        }
    }
}
