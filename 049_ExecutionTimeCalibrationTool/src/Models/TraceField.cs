/*
 * Models a trace-field command: its data source, display flag, report and mandatory toggles, name,
 * value or value expression, display message and a numbered list of value options. The read and
 * write wrap all field access in try/catch and turn any exception into false. CompareTo tests
 * equality only, returning 0 or -1, and looks at the options only when the data source is operator
 * selection. ValueOptions is backed by a private list created with the object, and both the copy
 * constructor and the read refill that list in place.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;

namespace ExecutionTimeCalibrationTool.Models
{
    public class TraceField : Element
    {
        public string TraceName { get; set; }
        public string TraceValue { get; set; }
        public string TraceValueExpr { get; set; }
        public TraceDataSourceEnum CurrentDataSource { get; set; }
        public string DisplayMessage { get; set; }
        public DisplayTraceEnum DisplayDuringExecution { get; set; }
        public List<string> ValueOptions
        {
            get
            {
                return valueOptions;
            }
            set
            {
                this.valueOptions = value;
            }

        }
        /// <summary>
        /// Defaults to true, so a new instance is reported unless told otherwise.
        /// </summary>
        public bool Report { get; set; } = true;
        public bool Mandatory { get; set; }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.TRACEFIELD };
            }
        }

        public TraceField()
        {
        }

        public TraceField(Command cmd)
        {
            // The read result is ignored: a command of another type leaves defaults, and a failed
            // parse partway through leaves the fields set before the failure.
            fromPcdmisCommand(cmd);
        }

        public TraceField(TraceField inputCmd)
        {
            this.DisplayDuringExecution = inputCmd.DisplayDuringExecution;
            this.TraceName = inputCmd.TraceName;
            this.TraceValue = inputCmd.TraceValue;
            this.TraceValueExpr = inputCmd.TraceValueExpr;
            this.DisplayMessage = inputCmd.DisplayMessage;
            this.Report = inputCmd.Report;
            this.Mandatory = inputCmd.Mandatory;
            this.CurrentDataSource = inputCmd.CurrentDataSource;
            // ValueOptions starts as an empty list from the field initializer, so Clear only
            // guards the order of copy.
            this.ValueOptions.Clear();
            // Strings are added one by one into this object's own list, so the two instances never
            // share a list.
            for (var i = 0; i < inputCmd.ValueOptions.Count(); ++i)
            {
                this.ValueOptions.Add(inputCmd.ValueOptions[i]);
            }
        }

        public override object Clone()
        {
            return new TraceField(this);
        }
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.TRACEFIELD, true);
            // A null from Add skips the write and is returned to the caller.
            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
            }
            return cmd;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.TRACEFIELD)
            {
                return false;
            }

            try
            {
                var enumStr = cmd.GetText(ENUM_FIELD_TYPES.TRACE_DATA_SOURCE, 0);
                // The source is stored as integer text and cast without a range check, so an
                // undefined number gives an unnamed enum value; non-numeric text throws and the
                // read returns false.
                CurrentDataSource = (TraceDataSourceEnum)Int32.Parse(enumStr);

                enumStr = cmd.GetText(ENUM_FIELD_TYPES.DISPLAY_TRACE, 0);
                // Parsed by name, ignoring case; a name that is not in DisplayTraceEnum throws and
                // the read returns false.
                DisplayDuringExecution = (DisplayTraceEnum)Enum.Parse(typeof(DisplayTraceEnum), enumStr, true);

                enumStr = cmd.GetToggleString(ENUM_FIELD_TYPES.TRACE_DISPLAY_ONREPORT, 0);
                // Only the exact text YES counts as true; any other text, lower-case yes included,
                // is false.
                Report = (enumStr == "YES");

                TraceName = cmd.GetText(ENUM_FIELD_TYPES.TRACE_NAME, 0);

                enumStr = cmd.GetToggleString(ENUM_FIELD_TYPES.MANDATORY_TRACE, 0);
                Mandatory = (enumStr == "YES");

                // Options are numbered from 1, and the first empty text ends the list. Example: A,
                // B, then empty gives a two-item list, and an empty option in the middle cuts the
                // list there.
                ValueOptions.Clear();
                var i = 1;
                enumStr = cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE_OPTION, i);
                while (enumStr != string.Empty)
                {
                    this.ValueOptions.Add(enumStr);
                    ++i;
                    enumStr = cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE_OPTION, i);
                }

                TraceValue = cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0);

                DisplayMessage = cmd.GetText(ENUM_FIELD_TYPES.TRACE_DISPLAY_MESSAGE, 0);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.PutText(((int)CurrentDataSource).ToString(), ENUM_FIELD_TYPES.TRACE_DATA_SOURCE, 0);
                // Display is written as a toggle index, 2 for YES and 1 otherwise, while the read
                // parses it back by name.
                cmd.SetToggleString(DisplayDuringExecution == DisplayTraceEnum.YES ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_TRACE, 0);
                // Report and Mandatory go out as YES or NO, the same strings the read compares
                // against.
                cmd.PutText(Report ? "YES" : "NO", ENUM_FIELD_TYPES.TRACE_DISPLAY_ONREPORT, 0);
                cmd.PutText(Mandatory ? "YES" : "NO", ENUM_FIELD_TYPES.MANDATORY_TRACE, 0);
                cmd.PutText(TraceName, ENUM_FIELD_TYPES.TRACE_NAME, 0);
                for (var i = 0; i < ValueOptions.Count; ++i)
                {
                    // Options are written at indexes 1 to Count, matching the 1-based numbering of
                    // the read.
                    cmd.PutText(ValueOptions[i], ENUM_FIELD_TYPES.TRACE_VALUE_OPTION, i + 1);
                }
                // A non-empty TraceValueExpr is written in place of the literal TraceValue.
                if (!string.IsNullOrEmpty(TraceValueExpr))
                {
                    cmd.SetExpression(TraceValueExpr, ENUM_FIELD_TYPES.TRACE_VALUE, 0);
                }
                else
                {
                    cmd.PutText(TraceValue, ENUM_FIELD_TYPES.TRACE_VALUE, 0);
                }
                cmd.PutText(DisplayMessage, ENUM_FIELD_TYPES.TRACE_DISPLAY_MESSAGE, 0);
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is TraceField))
            {
                return -1;
            }
            var trace = obj as TraceField;
            // Names, values and messages use string CompareTo, which depends on the current
            // culture.
            if (DisplayDuringExecution != trace.DisplayDuringExecution ||
                TraceName.CompareTo(trace.TraceName) != 0 ||
                TraceValue.CompareTo(trace.TraceValue) != 0 ||
                DisplayMessage.CompareTo(trace.DisplayMessage) != 0 ||
                Report != trace.Report ||
                CurrentDataSource != trace.CurrentDataSource)
            {
                return -1;
            }

            // Options count only for operator selection; option lists of different lengths
            // compare as different.
            if (CurrentDataSource == TraceDataSourceEnum.OPERATOR_SELECTION)
            {
                if (ValueOptions.Count != trace.ValueOptions.Count)
                {
                    return -1;
                }
                for (var i = 0; i < ValueOptions.Count; ++i)
                {
                    if (ValueOptions[i] != trace.ValueOptions[i])
                    {
                        return -1;
                    }
                }
            }

            return 0;
        }

        #region Private Header
        /// <summary>
        /// Created with the object, so ValueOptions is not null unless its setter is given null.
        /// </summary>
        private List<string> valueOptions = new List<string>();
        #endregion
    }
}
