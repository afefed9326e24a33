/*
 * Holds the DMIS-output part of a PC-DMIS PRINT_REPORT command: an on flag, an overwrite option, a
 * file name, a theoreticals option and a feature-with-dimension flag. fromPcdmisCommand and
 * toPcdmisCommand move those five values between the object and a command, refuse any other
 * command type with false, and read or write no other fields. Neither conversion catches
 * exceptions, so errors raised by the command calls reach the caller.
 */
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ToDMISSettings : ICloneable, IComparable, IPCDCommandConvertable
    {
        private bool isOn;
        private OverwriteOutputFileEnum fileOption;
        private String fileName;
        private ReportTheoreticalEnum outputTheoreticals;
        private bool reportFeatWithDim;
        public bool IsOn
        {
            get { return isOn; }
            set { isOn = value; }
        }
        public OverwriteOutputFileEnum FileOption
        {
            get { return fileOption; }
            set { fileOption = value; }
        }
        public String FileName
        {
            get { return fileName; }
            set { fileName = value; }
        }
        public ReportTheoreticalEnum OutputTheoreticals
        {
            get { return outputTheoreticals; }
            set { outputTheoreticals = value; }
        }
        public bool ReportFeatWithDim
        {
            get { return reportFeatWithDim; }
            set { reportFeatWithDim = value; }
        }
        /// <summary>
        /// default constructor
        /// </summary>
        public ToDMISSettings()
        {
            isOn = false;
            fileOption = OverwriteOutputFileEnum.INDEX;
            fileName = String.Empty;
            outputTheoreticals = ReportTheoreticalEnum.NONE;
            // The defaults are output off, the INDEX overwrite option, an empty file name, no
            // theoreticals, and features reported with dimensions.
            reportFeatWithDim = true;
        }
        public ToDMISSettings(bool inIsOn, OverwriteOutputFileEnum inFileOption, string inFileName, ReportTheoreticalEnum inOutputTheoreticals, bool inReportFeatWithDim)
        {
            isOn = inIsOn;
            fileOption = inFileOption;
            fileName = inFileName;
            outputTheoreticals = inOutputTheoreticals;
            reportFeatWithDim = inReportFeatWithDim;
        }
        public ToDMISSettings(ToDMISSettings inSettings)
        {
            this.isOn = inSettings.IsOn;
            this.fileOption = inSettings.FileOption;
            this.fileName = inSettings.FileName;
            this.outputTheoreticals = inSettings.OutputTheoreticals;
            this.reportFeatWithDim = inSettings.ReportFeatWithDim;
        }
        public object Clone()
        {
            return new ToDMISSettings(this);
        }
        /// <summary>
        /// IComparable compare function implementation. Returns -1 if object type is not ToDMISSettings
        /// </summary>
        /// <returns>0 if equal, -1 if different</returns>
        public int CompareTo(object obj)
        {
            // Null or any other type returns -1 instead of throwing.
            if (!(obj is ToDMISSettings)) return -1;
            
            ToDMISSettings target = obj as ToDMISSettings;

            // File names are compared ignoring case through String.Compare with ignoreCase true,
            // so names differing only in letter case count as equal, and two null names also
            // compare equal.
            if (this.isOn == target.IsOn &&
                this.fileOption == target.FileOption &&
                String.Compare(this.fileName, target.FileName, true) == 0 &&
                this.outputTheoreticals == target.OutputTheoreticals &&
                this.reportFeatWithDim == target.ReportFeatWithDim)
                return 0;

            return -1;
        }
        /// <summary>
        /// update from a PC-DMIS PRINT_REPORT command
        /// </summary>
        public bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT) return false;

            // Toggle value 2 is read as on and anything else as off; toPcdmisCommand writes 2 or 1
            // to match.
            isOn = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_DMIS_REPORT, 0) == 2;
            // Raw toggle numbers are cast to the option enums here and on the theoreticals line
            // with no range check, and toPcdmisCommand casts them straight back.
            fileOption = (OverwriteOutputFileEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.OVERWRITE, 0);
            // The DMIS file name sits at index 2 of the FILE_NAME field. It is read through the
            // command's indexer and written back with PutText at the same index.
            fileName = cmd[ENUM_FIELD_TYPES.FILE_NAME, 2];
            outputTheoreticals = (ReportTheoreticalEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_FEATURE_NOMS, 0);
            reportFeatWithDim = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_FEAT_W_DIMENS, 0) == 2;
            return true;
        }
        /// <summary>
        /// update the target PC-DMIS PRINT_REPORT command
        /// </summary>
        public bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT) return false;

            cmd.SetToggleString(isOn ? 2 : 1, ENUM_FIELD_TYPES.OUTPUT_DMIS_REPORT, 0);
            cmd.SetToggleString((int)fileOption, ENUM_FIELD_TYPES.OVERWRITE, 0);
            cmd.PutText(fileName, ENUM_FIELD_TYPES.FILE_NAME, 2);
            cmd.SetToggleString((int)outputTheoreticals, ENUM_FIELD_TYPES.OUTPUT_FEATURE_NOMS, 0);
            cmd.SetToggleString(reportFeatWithDim ? 2 : 1, ENUM_FIELD_TYPES.OUTPUT_FEAT_W_DIMENS, 0);
            return true;
        }
    }
}
