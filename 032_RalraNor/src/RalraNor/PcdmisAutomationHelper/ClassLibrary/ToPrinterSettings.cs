/*
 * Holds the printer part of a PC-DMIS PRINT_REPORT command, an on flag and a copy count, and moves
 * both to and from a command. Commands of any other type are refused with false.
 */
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ToPrinterSettings : ICloneable, IComparable, IPCDCommandConvertable
    {
        private bool isOn;
        private int count;
        public bool IsOn
        {
            get { return isOn; }
            set { isOn = value; }
        }
        public int Count
        {
            get { return count; }
            set { count = value; }
        }
        /// <summary>
        /// default constructor
        /// </summary>
        public ToPrinterSettings()
        {
            isOn = false;
            // By default printing is off and the count is one copy.
            count = 1;
        }
        /// <summary>
        /// constructor
        /// </summary>
        public ToPrinterSettings(bool inIsOn, int inCopy)
        {
            isOn = inIsOn;
            count = inCopy;
        }
        /// <summary>
        /// copy constructor
        /// </summary>
        public ToPrinterSettings(ToPrinterSettings inSettings)
        {
            this.isOn = inSettings.IsOn;
            this.count = inSettings.Count;
        }
        public object Clone()
        {
            return new ToPrinterSettings(this);
        }
        /// <summary>
        /// IComparable compare function implementation. Returns -1 if object type is not ToPrinterSettings
        /// </summary>
        /// <returns>0 if equal, -1 if different</returns>
        public int CompareTo(object obj)
        {
            // Null or any other type returns -1 instead of throwing.
            if (!(obj is ToPrinterSettings)) return -1;

            ToPrinterSettings target = obj as ToPrinterSettings;

            if (this.isOn == target.IsOn &&
                this.count == target.Count)
                return 0;

            return -1;
        }
        /// <summary>
        /// update from a PC-DMIS PRINT_REPORT command
        /// </summary>
        public bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT) return false;

            // Toggle value 2 is read as on and anything else as off; toPcdmisCommand writes 2 or
            // 1.
            isOn = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.PRINT_TO_PRINTER, 0) == 2;
            // The copy count is kept as text in the INDEX_END field. Convert.ToInt32 throws on
            // non-numeric text and nothing here catches it, while a null string becomes 0.
            count = Convert.ToInt32(cmd[ENUM_FIELD_TYPES.INDEX_END, 0]);
            return true;
        }
        /// <summary>
        /// update the target PC-DMIS PRINT_REPORT command
        /// </summary>
        public bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.PRINT_REPORT) return false;

            cmd.SetToggleString(isOn ? 2 : 1, ENUM_FIELD_TYPES.PRINT_TO_PRINTER, 0);
            // The count goes back as its decimal text in the same INDEX_END field it is read from.
            cmd.PutText(count.ToString(), ENUM_FIELD_TYPES.INDEX_END, 0);
            return true;
        }
    }
}
