/*
 * Represents a BASIC_SCRIPT command by its ID, FileName, SubName and a show-details flag, and
 * copies them to and from a PCDLRN command of that type. Both directions check the command type
 * first and do nothing for any other type. The flag maps to the SHOW_DETAILS toggle: MESSAGEBOX
 * reads as true, and writing false stores NO. CompareTo matches the three strings ignoring case
 * and the flag exactly.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class BasicScript : Element
    {
        public override string ID
        {
            get { return id; }
            set { id = value; }
        }

        public string FileName
        {
            get { return fileName; }
            set { fileName = value; }
        }

        public string SubName
        {
            get { return subName; }
            set { subName = value; }
        }

        public bool ShowDetails
        {
            get { return showDetails; }
            set { showDetails = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get { return new List<OBTYPE>{OBTYPE.BASIC_SCRIPT}; }
        }

        /// <summary>
        /// Empty strings and false remain when the command constructor gets a command of another
        /// type.
        /// </summary>
        private string id = "";
        private string fileName = "";
        private string subName = "";
        private bool showDetails = false;

        public BasicScript()
        {
        }

        public BasicScript(string inId,
           string inFileName,
           string inSubName,
           bool inShowDetails)
        {
            id = inId;
            fileName = inFileName;
            subName = inSubName;
            showDetails = inShowDetails;
        }

        public BasicScript(Command cmd)
        {
            // The bool from fromPcdmisCommand is dropped, so a non-script command leaves the empty
            // defaults.
            fromPcdmisCommand(cmd);
        }

        public BasicScript(BasicScript bsObj)
        {
            id = bsObj.ID;
            fileName = bsObj.FileName;
            subName = bsObj.subName;
            showDetails = bsObj.ShowDetails;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.BASIC_SCRIPT)
            {
                id = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
                fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
                subName = cmd.GetText(ENUM_FIELD_TYPES.SUB_NAME, 0);
                // Any toggle value other than MESSAGEBOX reads as false, so a command holding some
                // third value is later written back as NO.
                showDetails = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SHOW_DETAILS) == (int)SHOW_PLUGIN_UI.MESSAGEBOX; 
                return true;
            }
            return false;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // There is no exception handling here; a failing PutText or SetToggleString throws to
            // the caller instead of returning false.
            if (cmd.Type == OBTYPE.BASIC_SCRIPT)
            {
                cmd.PutText(id, ENUM_FIELD_TYPES.ID, 0);
                cmd.PutText(fileName, ENUM_FIELD_TYPES.FILE_NAME, 0);
                cmd.PutText(subName, ENUM_FIELD_TYPES.SUB_NAME, 0);
                cmd.SetToggleString(showDetails == true ? (int)SHOW_PLUGIN_UI.MESSAGEBOX : (int)SHOW_PLUGIN_UI.NO, ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
                return true;
            }
            return false;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            Command bsCmd = partProgram.Commands.Add(OBTYPE.BASIC_SCRIPT, true);
            if (bsCmd != null)
            {
                toPcdmisCommand(ref bsCmd);
            }
            return bsCmd;
        }

        public override Object Clone()
        {
            return new BasicScript(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is BasicScript)
            {
                BasicScript ctObj = obj as BasicScript;
                // String.Compare with ignoreCase true makes "Main" and "MAIN" match, while
                // showDetails must be identical; any difference, or an argument of another type,
                // gives -1.
                if (String.Compare(id, ctObj.ID, true) == 0 &&
                    String.Compare(fileName, ctObj.FileName, true) == 0 &&
                    String.Compare(subName, ctObj.SubName, true) == 0 &&
                    showDetails == ctObj.ShowDetails)
                {
                    return 0;
                }
            }
            return -1;
        }
    }
}
