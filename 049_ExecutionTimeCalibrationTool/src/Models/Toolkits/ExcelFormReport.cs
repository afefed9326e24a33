/*
 * Maps a toolkit-defined report command to and from a plain object. Each setting is stored on the
 * command as toolkit data under a fixed string key and read back by the same key. CreateCommand
 * adds the command by its creation GUID and then writes the settings onto it. Because the read and
 * write use matching key strings, renaming a key on one side breaks round trips. CompareTo checks
 * only the type, so any two instances compare as equal.
 */
using ExecutionTimeCalibrationTool.Models;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using ExecutionTimeCalibrationTool.Utilities;

namespace ExecutionTimeCalibrationTool.Models.Toolkits
{
    public class ExcelFormReport : Element
    {
        /// <summary>
        /// Creation GUID passed to AddByCreationGuid to add this toolkit command.
        /// </summary>
        private const string toolkitId = "6fa94850-3931-4b25-b860-e09c85699ddc";

        public string TemplateName { get; set; }
        public int OutputFileType { get; set; }
        public string OutputFolder { get; set; }
        public int FileNamePart1 { get; set; }
        public int FileNamePart2 { get; set; }
        public int FileNamePart3 { get; set; }
        public int FileNamePart4 { get; set; }
        public int FileNamePart5 { get; set; }
        public bool ForceCommaAsCsvDelimiter { get; set; }

        public ExcelFormReport() { }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // The command ID is taken over first, then each setting is read by its key.
            ID = cmd.ID;
            // ExcelTemplateName is the only key that differs from its property name; the write
            // uses the same key.
            TemplateName = cmd.GetToolkitData("ExcelTemplateName");
            OutputFolder = cmd.GetToolkitData("OutputFolder");
            OutputFileType = cmd.GetToolkitData("OutputFileType");
            FileNamePart1 = cmd.GetToolkitData("FileNamePart1");
            FileNamePart2 = cmd.GetToolkitData("FileNamePart2");
            FileNamePart3 = cmd.GetToolkitData("FileNamePart3");
            FileNamePart4 = cmd.GetToolkitData("FileNamePart4");
            FileNamePart5 = cmd.GetToolkitData("FileNamePart5");
            ForceCommaAsCsvDelimiter = cmd.GetToolkitData("ForceCommaAsCsvDelimiter");
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // Writes the ID and then each setting under the keys fromPcdmisCommand reads; the
            // method always returns true.
            cmd.ID = this.ID;
            cmd.PutToolkitData(TemplateName, "ExcelTemplateName");
            cmd.PutToolkitData(OutputFolder, "OutputFolder");
            cmd.PutToolkitData(OutputFileType, "OutputFileType");
            cmd.PutToolkitData(FileNamePart1, "FileNamePart1");
            cmd.PutToolkitData(FileNamePart2, "FileNamePart2");
            cmd.PutToolkitData(FileNamePart3, "FileNamePart3");
            cmd.PutToolkitData(FileNamePart4, "FileNamePart4");
            cmd.PutToolkitData(FileNamePart5, "FileNamePart5");
            cmd.PutToolkitData(ForceCommaAsCsvDelimiter, "ForceCommaAsCsvDelimiter");
            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.AddByCreationGuid(toolkitId, true);
            // A null from AddByCreationGuid skips the write and is returned as is.
            if (cmd != null)
            {
                toPcdmisCommand(ref cmd);
            }
            return cmd;
        }
        public override object Clone()
        {
            // Copies the nine settings one by one; they are value types or strings, so the clone
            // shares no mutable state.
            return new ExcelFormReport
            {
                TemplateName = this.TemplateName,
                OutputFolder = this.OutputFolder,
                OutputFileType = this.OutputFileType,
                FileNamePart1 = this.FileNamePart1,
                FileNamePart2 = this.FileNamePart2,
                FileNamePart3 = this.FileNamePart3,
                FileNamePart4 = this.FileNamePart4,
                FileNamePart5 = this.FileNamePart5,
                ForceCommaAsCsvDelimiter = this.ForceCommaAsCsvDelimiter
            };
        }
        public override int CompareTo(object obj)
        {
            if (!(obj is ExcelFormReport))
            {
                return -1;
            }
            // Settings are not compared: any two ExcelFormReport objects give 0.
            return 0;
        }
    }
}
