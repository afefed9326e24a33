/*
 * Stands for an EW_GROUP_END command, which carries no fields. Reading and writing only check the
 * command type, and CreateCommand adds a new EW_GROUP_END to the part program.
 */
using System;
using System.Collections.Generic;

using MeasurLib;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class EndGroup : Element
	{
		public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE>() { OBTYPE.EW_GROUP_END }; } }

		#region Constructors
		public EndGroup()
		{
		}

		public EndGroup(Command cmd)
		{
			fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// There is no state to copy, so the copy is an empty EndGroup.
		/// </summary>
		public EndGroup(EndGroup endGroup)
		{
		}
		#endregion Constructors

		#region Methods
		public override bool fromPcdmisCommand(Command cmd)
		{
			if (cmd.Type != OBTYPE.EW_GROUP_END)
			{
				return false;
			}

			return true;
		}

		public override bool toPcdmisCommand(ref Command cmd)
		{
			if (cmd.Type != OBTYPE.EW_GROUP_END)
			{
				return false;
			}

			return true;
		}

		public override Command CreateCommand(PartProgram partProgram)
		{
			Command newCommand = partProgram.Commands.Add(OBTYPE.EW_GROUP_END, true);
			toPcdmisCommand(ref newCommand);

			return newCommand;
		}

		public override Object Clone()
		{
			return new EndGroup(this);
		}

		public override Int32 CompareTo(Object obj)
		{
			if (obj is EndGroup)
			{
				// With no fields, every EndGroup compares equal to every other; any other object
				// gives -1.
				return 0;
			}

			return -1;
		}
		#endregion Methods
	}
}
