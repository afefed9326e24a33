/*
 * Maps an EW_GROUP_START command to an ID, a show-details flag and an execution control mode, and
 * back. Both directions reject other command types with false. CreateCommand adds a new
 * EW_GROUP_START and then writes the three fields into it.
 */
using System;
using System.Collections.Generic;

using MeasurLib;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class Group : Element
	{
		private String id = String.Empty;
		private Boolean showDetails = true;
		private ExecutionControlTypeEnum executionControlType = ExecutionControlTypeEnum.AS_MARKED;

		#region Properties
		public override String ID { get { return id; } set { id = value; } }
		public Boolean ShowDetails { get { return showDetails; } set { showDetails = value; } }
		public ExecutionControlTypeEnum ExecutionControlType { get { return executionControlType; } set { executionControlType = value; } }
		public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE>() { OBTYPE.EW_GROUP_START }; } }
		#endregion Properties

		#region Constructors
		public Group()
		{
			initializeData();
		}

		public Group(Command cmd)
		{
			initializeData();
			// initializeData runs first, so a command of the wrong type leaves the defaults: an
			// empty ID, details shown and AS_MARKED.
			fromPcdmisCommand(cmd);
		}

		public Group(Group group)
		{
			id = group.ID;
			showDetails = group.ShowDetails;
			executionControlType = group.ExecutionControlType;
		}
		#endregion Constructors

		#region Methods
		private void initializeData()
		{
			id = String.Empty;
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
			// Only toggle value 2 reads as true; any other value, such as 1, gives false.
			showDetails = (cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SHOW_DETAILS, 0) == 2);
			// The toggle value is cast straight to the enum and toPcdmisCommand casts it back to
			// int, so the mode round-trips as its number.
			executionControlType = (ExecutionControlTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MEASURE_ALL_FEATURES, 0);

			return true;
		}

		public override bool toPcdmisCommand(ref Command cmd)
		{
			if (cmd.Type != OBTYPE.EW_GROUP_START)
			{
				return false;
			}

			cmd.PutText(id, ENUM_FIELD_TYPES.ID, 0);
			// Mirrors the read side: true becomes 2 and false becomes 1.
			cmd.SetToggleString(showDetails ? 2 : 1, ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
			cmd.SetToggleString((int)executionControlType, ENUM_FIELD_TYPES.MEASURE_ALL_FEATURES, 0);

			return true;
		}

		public override Command CreateCommand(PartProgram partProgram)
		{
			Command newCommand = partProgram.Commands.Add(OBTYPE.EW_GROUP_START, true);
			toPcdmisCommand(ref newCommand);

			return newCommand;
		}

		public override Object Clone()
		{
			return new Group(this);
		}

		public override Int32 CompareTo(Object obj)
		{
			if (obj is Group)
			{
				Group compare = obj as Group;

				// The ID compares case-insensitively, so "Grp1" equals "GRP1". Any difference, or
				// a non-Group object, gives -1, and the method never returns a positive value.
				if (String.Compare(id, compare.ID, true) == 0 &&
					showDetails == compare.ShowDetails &&
					executionControlType == compare.ExecutionControlType)
				{
					return 0;
				}
			}

			return -1;
		}
		#endregion Methods
	}
}
