/*
 * Holds the settings of a PCDLRN print-report command as plain fields and moves them to and from a
 * live PCDLRN.Command. Reading a command fills the three scalar toggles here, then passes the same
 * command to the file, printer and DMIS settings objects in that order. Writing mirrors that
 * order. CreateCommand adds a new command to a part program and writes into it. Clone gives a deep
 * copy and CompareTo an equality test, both over the same fields.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class PrintCommand : Element
    {
        private ExecModeEnum execMode = ExecModeEnum.END;
        private ToFileSettings toFile = null;
        private ToPrinterSettings toPrinter = null;
        private ToDMISSettings toDMIS = null;
        private bool toExcelOutput = false;
        private PreviousRunsEnum previousRuns = PreviousRunsEnum.DELETE_INSTANCES;

        // Properties
        public ExecModeEnum ExecMode { get => execMode; set => execMode = value; }
        public ToFileSettings ToFile { get => toFile; set => toFile = value; }
        public ToDMISSettings ToDMIS { get => toDMIS; set => toDMIS = value; }
        public ToPrinterSettings ToPrinter { get => toPrinter; set => toPrinter = value; }
        public bool ToExcelOutput { get => toExcelOutput; set => toExcelOutput = value; }
        public PreviousRunsEnum PreviousRuns { get => previousRuns; set => previousRuns = value; }
        public override List<OBTYPE> SupportedCommandTypes { get => new List<OBTYPE>() { OBTYPE.PRINT_REPORT }; }
        public PrintCommand()
        {
            initialize();
        }

        public PrintCommand(PCDLRN.Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy constructor. The three settings objects are cloned rather than shared, so editing
        /// the copy leaves the source unchanged. It skips initialize, so every field comes from
        /// input.
        /// </summary>
        public PrintCommand(PrintCommand input)
        {
            execMode = input.execMode;
            toFile = input.toFile.Clone() as ToFileSettings;
            toPrinter = input.toPrinter.Clone() as ToPrinterSettings;
            toDMIS = input.toDMIS.Clone() as ToDMISSettings;
            toExcelOutput = input.toExcelOutput;
            previousRuns = input.previousRuns;
        }

        /// <summary>
        /// Gives every field its default and creates fresh settings objects. Both the default and
        /// the command constructor call this first, so the settings objects exist before
        /// fromPcdmisCommand reads into them.
        /// </summary>
        private void initialize()
        {
            execMode = ExecModeEnum.END;
            toFile = new ToFileSettings();
            toPrinter = new ToPrinterSettings();
            toDMIS = new ToDMISSettings();
            toExcelOutput = false;
            previousRuns = PreviousRunsEnum.DELETE_INSTANCES;

        }

        public override object Clone()
        {
            return new PrintCommand(this);
        }

        /// <summary>
        /// Adds a print-report command to the part program, writes this object's values into it and
        /// returns it whatever toPcdmisCommand reports.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.PRINT_REPORT, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT)
            {
                return false;
            }
            // Toggle values are cast straight to the local enums, so the enum numbering must match
            // the toggle numbering of the command.
            execMode = (ExecModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MODE_TYPE);
            // The Excel-output toggle counts as on only when it equals 2; any other value, such as
            // 1, reads as false.
            toExcelOutput = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_TO_REPORT) == 2;
            previousRuns = (PreviousRunsEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.PRINT_DELETE_RUNS);
            // The && chain short-circuits: if the file settings fail to read, the printer and DMIS
            // settings keep their previous values and false is returned.
            return toFile.fromPcdmisCommand(cmd) && toPrinter.fromPcdmisCommand(cmd) && toDMIS.fromPcdmisCommand(cmd);
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT)
            {
                return false;
            }
            cmd.SetToggleString((int)execMode, ENUM_FIELD_TYPES.MODE_TYPE);
            // Writes 2 for on and 1 for off, matching the reading in fromPcdmisCommand.
            cmd.SetToggleString((toExcelOutput) ? 2 : 1, ENUM_FIELD_TYPES.OUTPUT_TO_REPORT);
            cmd.SetToggleString((int)previousRuns, ENUM_FIELD_TYPES.PRINT_DELETE_RUNS);
            // As in reading, a false from the file settings stops the printer and DMIS settings
            // from being written.
            return toFile.toPcdmisCommand(ref cmd) && toPrinter.toPcdmisCommand(ref cmd) && toDMIS.toPcdmisCommand(ref cmd);
        }

        /// <summary>
        /// Equality only: returns 0 when every field matches and -1 otherwise, never 1, so it
        /// cannot order a list. A non-PrintCommand argument, including null, gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is PrintCommand))
            {
                return -1;
            }
            PrintCommand inputObj = obj as PrintCommand;

            if (execMode != inputObj.execMode
                || toExcelOutput != inputObj.toExcelOutput
                || previousRuns != inputObj.previousRuns)
            {
                return -1;
            }

            // Only a result of exactly -1 from a settings object counts as a difference; any other
            // nonzero value is treated as a match.
            if (toFile.CompareTo(inputObj.toFile) == -1)
            {
                return -1;
            }
            if (toPrinter.CompareTo(inputObj.toPrinter) == -1)
            {
                return -1;
            }
            if (toDMIS.CompareTo(inputObj.ToDMIS) == -1)
            {
                return -1;
            }

            return 0;
        }
    }
}
