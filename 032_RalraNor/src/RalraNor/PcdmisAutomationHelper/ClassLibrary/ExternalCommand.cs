using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class used to represent pcdmis externalcommand commands
    /// </summary>
    public class ExternalCommand : Element
    {
        private string commandString;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public string CommandString
        {
            get { return this.commandString; }
            set { this.commandString = value; }
        }

        private bool displayTracePrompt;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public bool DisplayTracePrompt
        {
            get { return this.displayTracePrompt; }
            set { this.displayTracePrompt = value; }
        }

        private bool waitOption;
        /// <summary>
        /// Gets/sets
        /// </summary>
        public bool WaitOption
        {
            get { return this.waitOption; }
            set { this.waitOption = value; }
        }

        /// <summary>
        /// Gets the supported pcdcmd types
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.EXTERNAL_COMMAND };
            }
        }

        /// <summary>
        /// Default Constructor
        /// </summary>
        public ExternalCommand()
        {
            this.initializeData();
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="cmd">
        /// A Pcdmis command
        /// </param>
        public ExternalCommand(PCDLRN.Command cmd)
        {
            this.initializeData();
            this.fromPcdmisCommand(cmd);
        }        
        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="externalCommand">
        /// ExternalCommand to copy
        /// </param>
        public ExternalCommand(ExternalCommand externalCommand)
        {
            // This constructor does not call initializeData, so the values come only from the
            // source. The base Element fields ID and UID are not copied.
            this.commandString = externalCommand.CommandString;
            this.displayTracePrompt = externalCommand.DisplayTracePrompt;
            this.waitOption = externalCommand.WaitOption;
        }

        /// <summary>
        /// Initializes data members
        /// </summary>
        private void initializeData()
        {
            this.commandString = string.Empty;
            // New commands show the trace prompt and do not wait, unless set otherwise.
            this.displayTracePrompt = true;
            this.waitOption = false;                          
        }

        /// <summary>
        /// Populates data members with data from pcdmis command
        /// </summary>
        /// <param name="cmd">
        /// The externalcommand pcdmis command
        /// </param>
        /// <returns>
        /// True if pcdmis command contained externalcommand data otherwise false
        /// </returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.EXTERNAL_COMMAND)
                return false;

            // Toggle value 2 means true. WaitOption is read from the TRACE_NAME field, and
            // toPcdmisCommand writes it back to the same field.
            this.waitOption = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TRACE_NAME, 0) == 2;
            this.displayTracePrompt = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DISPLAY_TRACE, 0) == 2);
            // commandString is taken as returned by GetText, with no trimming or null check.
            this.commandString = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.COMMAND_STRING, 0);

            return true;
        }

        /// <summary>
        /// Populates a externalcommand pcdmis command with data members
        /// </summary>
        /// <param name="cmd">
        /// The pcdmis command to update
        /// </param>
        /// <returns>
        /// True if updated otherwise false
        /// </returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.EXTERNAL_COMMAND)
                return false;

            // true is written as toggle 2 and false as toggle 1, the same mapping
            // fromPcdmisCommand reads.
            cmd.SetToggleString(this.waitOption ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TRACE_NAME, 0);
            cmd.SetToggleString(this.displayTracePrompt ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_TRACE, 0);
            cmd.PutText(this.commandString, PCDLRN.ENUM_FIELD_TYPES.COMMAND_STRING, 0);

            return true;
        }

        /// <summary>
        /// Creates a externalcommand command and populates it with data
        /// </summary>
        /// <param name="partProgram">
        /// The pcdmis partprogram to add the new command to
        /// </param>
        /// <returns>
        /// A externalcommand command populated with data
        /// </returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.EXTERNAL_COMMAND, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;           
        }

        /// <summary>
        /// Creates a object which is a copy of this object
        /// </summary>
        /// <returns>
        /// An object copy of this object
        /// </returns>
        public override object Clone()
        {
            return new ExternalCommand(this);
        }

        /// <summary>
        /// Compares two ExternalCommand objects
        /// </summary>
        /// <param name="obj">
        /// ExternalCommand object to compare to
        /// </param>
        /// <returns>
        /// -1 if not equal and 0 if equal
        /// </returns>
        public override int CompareTo(object obj)
        {
            // ID and UID are not compared. The command string is compared ignoring case, and the
            // flags must match exactly.
            if (obj is ExternalCommand)
            {
                ExternalCommand ext = obj as ExternalCommand;
                if ((string.Compare(this.commandString, ext.CommandString, true) == 0) &&
                    this.displayTracePrompt == ext.DisplayTracePrompt &&
                    this.waitOption == ext.WaitOption)
                {
                    return 0;
                }
            }

            return -1;
        }
    }
}
