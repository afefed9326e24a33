/*
 * Holds the print-to-file part of a PC-DMIS PRINT_REPORT command: an on flag, a print method, a
 * file name, an auto-open flag and a start index. The print method decides which extra field is
 * exchanged with the command. OVERWRITE and APPEND carry a file name at FILE_NAME index 1, AUTO
 * carries a start index in INDEX_START, and any other method exchanges neither. fromPcdmisCommand
 * and toPcdmisCommand handle only PRINT_REPORT commands and let exceptions from the command calls
 * pass to the caller.
 */
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ToFileSettings : ICloneable, IComparable, IPCDCommandConvertable
    {
        private bool isOn;
        private FilePrintMethodEnum printMethod;
        private String fileName;
        private bool autoOpenReport;
        /// <summary>
        /// The start index is exchanged with the command only when printMethod is AUTO.
        /// </summary>
        private int startIndex;

        public bool IsOn
        {
            get { return isOn; }
            set { isOn = value; }
        }
        /// <summary>
        /// file print type
        /// </summary>
        public FilePrintMethodEnum PrintMethod
        {
            get { return printMethod; }
            set { printMethod = value; }
        }
        /// <summary>
        /// report filename
        /// </summary>
        public String FileName
        {
            get { return fileName; }
            set { fileName = value; }
        }
        /// <summary>
        /// flag to auto open report
        /// </summary>
        public bool AutoOpenReport
        {
            get { return autoOpenReport; }
            set { autoOpenReport = value; }
        }
        /// <summary>
        /// start index, used if PrintMethod is FilePrintMethodEnum.AUTO
        /// </summary>
        public int StartIndex
        {
            get { return startIndex; }
            set { startIndex = value; }
        }

        /// <summary>
        /// default constructor
        /// </summary>
        public ToFileSettings()
        {
            isOn = false;
            printMethod = FilePrintMethodEnum.OVERWRITE;
            fileName = String.Empty;
            autoOpenReport = false;
            // The defaults are output off, OVERWRITE, an empty file name, no auto-open and a start
            // index of 0.
            startIndex = 0;
        }
        /// <summary>
        /// constructor
        /// </summary>
        public ToFileSettings(bool inIsOn, FilePrintMethodEnum inPrintMethod, string inFileName, bool inAutoOpen, int inStartIndex = 0)
        {
            isOn = inIsOn;
            printMethod = inPrintMethod;
            fileName = inFileName;
            autoOpenReport = inAutoOpen;
            startIndex = inStartIndex;
        }
        /// <summary>
        /// copy constructor
        /// </summary>
        public ToFileSettings(ToFileSettings inSettings)
        {
            this.isOn = inSettings.IsOn;
            this.printMethod = inSettings.PrintMethod;
            this.fileName = inSettings.FileName;
            this.autoOpenReport = inSettings.AutoOpenReport;
            this.startIndex = inSettings.StartIndex;
        }
        /// <summary>
        /// Clone method
        /// </summary>
        public object Clone()
        {
            return new ToFileSettings(this);
        }
        /// <summary>
        /// IComparable compare function implementation. Returns -1 if object type is not ToFileSettings
        /// </summary>
        /// <returns>0 if equal, -1 if different</returns>
        public int CompareTo(object obj)
        {
            // Null or any other type returns -1 instead of throwing.
            if (!(obj is ToFileSettings)) return -1;

            // String.Equals here is ordinal and case-sensitive, so names differing only in case
            // are unequal. fileName and startIndex are both compared whatever the print method,
            // even though only one of them is exchanged with the command.
            ToFileSettings target = obj as ToFileSettings;

            // All settings, including FileName and StartIndex, are compared.
            if (this.isOn == target.IsOn &&
                String.Equals(this.fileName, target.FileName) &&
                this.startIndex == target.StartIndex &&
                this.printMethod == target.PrintMethod &&                
                this.autoOpenReport == target.AutoOpenReport)               
            {
                return 0;
            }
            return -1;
        }
        /// <summary>
        /// update from a PC-DMIS PRINT_REPORT command
        /// </summary>
        public bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT) return false;

            // Toggle value 2 is read as on and anything else as off for both flags;
            // toPcdmisCommand writes 2 or 1.
            isOn = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.PRINT_TO_FILE, 0) == 2;
            // The raw toggle number is cast to FilePrintMethodEnum without a range check.
            printMethod = (FilePrintMethodEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
            autoOpenReport = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ONOFF_TYPE, 0) == 2;
            // The method just read picks the extra field. With OVERWRITE or APPEND, fileName is
            // taken from FILE_NAME index 1 and startIndex keeps its old value. With AUTO,
            // startIndex is parsed and fileName keeps its old value. Any other method reads
            // neither.
            switch (printMethod)
            {
                case FilePrintMethodEnum.OVERWRITE:
                case FilePrintMethodEnum.APPEND:
                    fileName = cmd[ENUM_FIELD_TYPES.FILE_NAME, 1];
                    break;
                case FilePrintMethodEnum.AUTO:
                    // Convert.ToInt32 throws on non-numeric text, and nothing here catches it.
                    startIndex = Convert.ToInt32(cmd[ENUM_FIELD_TYPES.INDEX_START, 0]);
                    break;
            }
            return true;
        }
        /// <summary>
        /// update the target PC-DMIS PRINT_REPORT command
        /// </summary>
        public bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT) return false;

            cmd.SetToggleString(isOn ? 2 : 1, ENUM_FIELD_TYPES.PRINT_TO_FILE, 0);
            // The method toggle is written first, and the switch below mirrors fromPcdmisCommand:
            // the file name for OVERWRITE or APPEND, the start index for AUTO.
            cmd.SetToggleString((int)printMethod, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
            switch (printMethod)
            {
                case FilePrintMethodEnum.OVERWRITE:
                case FilePrintMethodEnum.APPEND:
                    cmd.PutText(fileName, ENUM_FIELD_TYPES.FILE_NAME, 1);
                    break;
                case FilePrintMethodEnum.AUTO:
                    cmd.PutText(startIndex.ToString(), ENUM_FIELD_TYPES.INDEX_START, 0);
                    break;
            }
            // The auto-open toggle is written last, as 2 for on or 1 for off.
            cmd.SetToggleString(autoOpenReport ? 2 : 1, ENUM_FIELD_TYPES.ONOFF_TYPE, 0);
            return true;
        }
    }
}
