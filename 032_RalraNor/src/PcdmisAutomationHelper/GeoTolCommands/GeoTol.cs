/*
 * Maps one PC-DMIS geometric tolerance command to and from plain properties shared by every
 * tolerance kind. CreateCommand adds an ASME or ISO tolerance command to the part program and
 * fills it through toPcdmisCommand, while fromPcdmisCommand reads an existing command back. Both
 * store the command in _cmd. The subclasses call them first and then write or read their own
 * segment fields. Enum values sit in the command's toggles one above their C# value, so writes add
 * one and reads subtract one.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using PCDLRN;
using PcdmisAutomationHelper;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTol : Element
    {
        public StandardType StandardType{ get; set; }
        public override string ID { get; set; }
        /// <summary> Setting the expandedoptions dialog property to show. </summary>
        public bool ShowExpanded{ get; set; }
        public FeatureFittingMathType FeatureMathType { get; set; }
        public UNITTYPE Units { get; set; }
        public ENUM_DIM_OUTPUTTYPE OutputType { get; set; }
        public int ArrowDensity { get; set; }
        /// <summary>
        /// Reference feature IDs in order; the first one goes to REF_ID index 1.
        /// </summary>
        public List<string> RefIDs { get; set; }

        public bool MinusShowNegative { get; set; }
        /// <summary>
        /// Holds the last command passed to toPcdmisCommand or fromPcdmisCommand, and is null until
        /// one of them runs.
        /// </summary>
        protected Command _cmd;
        public Command PcdCommand { get { return _cmd; } }

        public GeoTol() {
            RefIDs = new List<string>();
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Any StandardType other than ASME gives an ISO tolerance command. The bool from
            // toPcdmisCommand is not checked, so the new command is returned whether or not its
            // fields were written.
            Command res = partProgram.Commands.Add((OBTYPE)(StandardType == StandardType.ASME ? OBTYPE.ASME_TOLERANCE_COMMAND : OBTYPE.ISO_TOLERANCE_COMMAND), true);
            toPcdmisCommand(ref res);
            
            return res;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            _cmd = cmd;
            // On a type mismatch this returns false before any field is written, although _cmd
            // already holds cmd.
            if (StandardType == StandardType.ASME && cmd.Type != OBTYPE.ASME_TOLERANCE_COMMAND) return false;
            if (StandardType == 0 && cmd.Type != OBTYPE.ISO_TOLERANCE_COMMAND) return false;
            // A blank or null ID leaves the command's ID field untouched.
            if (!string.IsNullOrWhiteSpace(this.ID)) cmd.PutText(this.ID, ENUM_FIELD_TYPES.ID,0);
            int refID = 1;
            // Indices count up from 1, so ["A","B"] puts A in REF_ID 1 and B in REF_ID 2. Indices
            // past the list's end are not written.
            foreach (string s in RefIDs) cmd.PutText(s, ENUM_FIELD_TYPES.REF_ID, refID++);
            // ToIntPlusOne shifts the enum up by one, so enum value 0 is written as toggle 1.
            cmd.SetToggleStringEx(FeatureMathType.ToIntPlusOne(), ENUM_FIELD_TYPES.BF_MATH_TYPE, 0, "FEATMATHTYPE");
            cmd.SetToggleString(this.OutputType.ToIntPlusOne(), ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            cmd.SetToggleString(this.Units.ToIntPlusOne(), ENUM_FIELD_TYPES.UNIT_TYPE, 0);
            cmd.PutText((ShowExpanded ? "YES" : "NO"), ENUM_FIELD_TYPES.SHOW_OPTIONS, 0);
            return true;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            _cmd = cmd;
            ID = cmd.GetText(ENUM_FIELD_TYPES.ID);
            RefIDs = GetRefIDs(cmd);
            // Reverses the write shift, so toggle 1 becomes enum value 0.
            StandardType = (StandardType)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.STANDARD)-1);
            this.Units = (UNITTYPE)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.UNIT_TYPE)-1);
            this.OutputType = (ENUM_DIM_OUTPUTTYPE)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_TYPE)-1);
            this.ShowExpanded = cmd.GetText(ENUM_FIELD_TYPES.SHOW_OPTIONS) == "YES";
            // Only the exact text DEFAULT maps to Basic; any other text, including empty, gives
            // Generic.
            this.FeatureMathType = (cmd.GetTextEx(ENUM_FIELD_TYPES.BF_MATH_TYPE, 0, "FEATMATHTYPE") == "DEFAULT") ? 
                FeatureFittingMathType.Basic : FeatureFittingMathType.Generic;
            return true;
        }

        /// <summary>
        /// Reads REF_ID from index 1 upward and stops at the first empty string, so the list is
        /// empty if index 1 is empty.
        /// </summary>
        private List<string> GetRefIDs(Command cmd)
        {
            List<string> result = new List<string>();
            int c=1;
            while (true)
            {
                string s = cmd.GetText(ENUM_FIELD_TYPES.REF_ID,c++);
                if (s == "") break;
                result.Add(s);
            }
            return result;
        }

        public int ToInt(Enum e)
        {
            return 1;
        }
    }
}
