/*
 * Holds five on/off display flags of a DIMENSION_INFORMATION command, each kept in one SHOW_IDS
 * toggle slot numbered 1 to 5. fromPcdmisCommand sets a flag when its slot holds one specific
 * value. toPcdmisCommand writes that value for true and a different one for false, so a write
 * followed by a read restores the flags. DimensionInfo calls both methods with its own command,
 * and CompareTo tests the five flags for equality.
 */
using System;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class DisplayIDs : IComparable, ICloneable, IPCDCommandConvertable
    {
        private bool showIcon;
        public bool ShowIcon
        {
            get { return showIcon; }
            set { showIcon = value; }
        }

        private bool showDimID;
        public bool ShowDimID
        {
            get { return showDimID; }
            set { showDimID = value; }
        }

        private bool showFeatureID;
        public bool ShowFeatureID
        {
            get { return showFeatureID; }
            set { showFeatureID = value; }
        }

        private bool showVerticalLines;
        public bool ShowVerticalLines
        {
            get { return showVerticalLines; }
            set { showVerticalLines = value; }
        }

        private bool showHorizontalLines;
        public bool ShowHorizontalLines
        {
            get { return showHorizontalLines; }
            set { showHorizontalLines = value; }
        }

        public DisplayIDs()
        {

        }

        /// <summary>
        /// Copies the five flags one by one; being bools, they carry no shared state.
        /// </summary>
        public DisplayIDs(DisplayIDs input)
        {
            showIcon = input.ShowIcon;
            showDimID = input.ShowDimID;
            showFeatureID = input.ShowFeatureID;
            showVerticalLines = input.ShowVerticalLines;
            showHorizontalLines = input.ShowHorizontalLines;
        }

        public object Clone()
        {
            return new DisplayIDs(this);
        }

        public bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_INFORMATION)
                return false;
            // The value that reads as true in each slot: slot 1 → 2, slot 2 → 3, slot 3 → 1, slot
            // 4 → 4, slot 5 → 5; any other value reads as false.
            showDimID = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 1) == 2;
            showFeatureID = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 2) == 3;
            showIcon = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 3) == 1;
            showVerticalLines = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 4) == 4;
            showHorizontalLines = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 5) == 5;
            return true;
        }

        public bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_INFORMATION)
                return false;
            // False writes 5 in slots 1 to 4 but 2 in slot 5, because 5 is the true value there;
            // e.g. showHorizontalLines false writes 2, which the read maps back to false.
            cmd.SetToggleString(showDimID ? 2 : 5, PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 1);
            cmd.SetToggleString(showFeatureID ? 3 : 5, PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 2);
            cmd.SetToggleString(showIcon ? 1 : 5, PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 3);
            cmd.SetToggleString(showVerticalLines ? 4 : 5, PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 4);
            cmd.SetToggleString(showHorizontalLines ? 5 : 2, PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 5);
            return true;
        }

        /// <summary>
        /// Returns 0 when all five flags match, and -1 otherwise or for a non-DisplayIDs argument.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is DisplayIDs))
                return -1;
            DisplayIDs sc2 = obj as DisplayIDs;
            if ((showDimID == sc2.ShowDimID) && (showFeatureID == sc2.ShowFeatureID) &&
                (showIcon == sc2.ShowIcon) && (showVerticalLines == sc2.ShowVerticalLines) &&
                (showHorizontalLines == sc2.ShowHorizontalLines))
                return 0;
            return -1;
        }
    }
}
