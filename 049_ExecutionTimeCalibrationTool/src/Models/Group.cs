/*
 * Models a group-start command of a PC-DMIS part program: its ID, a show-details flag and an
 * execution-control setting, mapped to and from the command's fields. Both conversion methods
 * refuse any command whose type is not EW_GROUP_START and return false before touching data.
 * CreateCommand adds a new group-start command to a part program and fills it through
 * toPcdmisCommand. Clone and CompareTo work on the three fields only.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class Group : Element
    {
        private string id = string.Empty;
        private bool showDetails = true;

        ExecutionControlTypeEnum executionControlType = ExecutionControlTypeEnum.AS_MARKED;

        #region __________________________________________________Properties__________________________________________________
        public override string ID { get => id; set => id = value; }
        public bool ShowDetails { get => showDetails; set => showDetails = value; }
        public ExecutionControlTypeEnum ExecutionControlType { get => executionControlType; set => executionControlType = value; }
        /// <summary>
        /// A new single-item list is built on each access.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.EW_GROUP_START };
        #endregion
        #region __________________________________________________Constructors & Functions__________________________________________________
        public Group()
        {
            initializeData();
        }

        /// <summary>
        /// The result of fromPcdmisCommand is discarded, so for a command of another type the
        /// instance keeps the defaults set by initializeData.
        /// </summary>
        public Group(Command cmd)
        {
            initializeData();

            fromPcdmisCommand(cmd);
        }

        public Group(Group group)
        {
            id = group.ID;
            showDetails = group.ShowDetails;
            executionControlType = group.ExecutionControlType;
        }

        void initializeData()
        {
            id = string.Empty;
            showDetails = true;
            executionControlType = ExecutionControlTypeEnum.AS_MARKED;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.EW_GROUP_START)
            {
                return false;
            }

            id = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
            // The toggle text is parsed as an integer and only 2 maps to true, so any other value,
            // including 1, hides details.
            showDetails = Convert.ToInt32(cmd.GetToggleString(ENUM_FIELD_TYPES.SHOW_DETAILS, 0)) == 2; // 1 : TO_HIDE, 2 : TO_SHOW
            // The toggle integer is cast straight to the enum, so ExecutionControlTypeEnum values
            // must use the same numbering as the MEASURE_ALL_FEATURES toggle; toPcdmisCommand
            // casts back the same way.
            executionControlType = (ExecutionControlTypeEnum)Convert.ToInt32(cmd.GetToggleString(ENUM_FIELD_TYPES.MEASURE_ALL_FEATURES, 0));

            return true;

        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.EW_GROUP_START)
            {
                return false;
            }

            cmd.PutText(id, ENUM_FIELD_TYPES.ID, 0);
            cmd.SetToggleString(showDetails ? 2 : 1, ENUM_FIELD_TYPES.SHOW_DETAILS, 0); // 1 : TO_HIDE, 2 : TO_SHOW
            cmd.SetToggleString((int)executionControlType, ENUM_FIELD_TYPES.MEASURE_ALL_FEATURES, 0);

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The command is created with type EW_GROUP_START, so the type check inside
            // toPcdmisCommand passes; its boolean result is not checked.
            var cmd = (PCDLRN.Command)partProgram.Commands.Add(OBTYPE.EW_GROUP_START, true);

            toPcdmisCommand(ref cmd);

            return cmd;
        }
        #endregion
        #region __________________________________________________Copy Functions__________________________________________________
        public override object Clone()
        {
            return new Group(this);
        }
        #endregion
        #region __________________________________________________Equals and Compares__________________________________________________

        public override int CompareTo(object obj)
        {
            if (obj is Group)
            {
                var target = obj as Group;
                // Equal only when the ID matches ignoring case and both settings match; any
                // difference gives -1 and never 1.
                if (string.Compare(this.id, target.ID, true) == 0 &&
                    this.showDetails == target.ShowDetails &&
                    this.executionControlType == target.ExecutionControlType)
                    return 0;
                else
                    return -1;
            }
            else
                return -1;
        }

        #endregion

    }
}
