/*
 * Represents an END_CASE_COMMAND as a ControlPairsBase whose ModeType starts as ENDCASE. Instances
 * are built empty, from a command or as copies, and CreateCommand adds a new END_CASE_COMMAND to a
 * part program and runs toPcdmisCommand on it.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class CaseEnd : ControlPairsBase
	{
		#region Constructors
		public CaseEnd()
		{
			ModeType = Modes.ENDCASE;
		}

		/// <summary>
		/// The parameterless constructor sets ModeType first; base.fromPcdmisCommand changes it only
		/// for a GOTO or IF_GOTO command.
		/// </summary>
		public CaseEnd(Command cmd) : this()
		{
			fromPcdmisCommand(cmd);
		}

		public CaseEnd(CaseEnd input) : base(input)
		{
		}
		#endregion Constructors

		#region Methods
		public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE> { OBTYPE.END_CASE_COMMAND }; } }

		public override Command CreateCommand(PartProgram partProgram)
		{
			Command newCommand = partProgram.Commands.Add(OBTYPE.END_CASE_COMMAND, true);
			toPcdmisCommand(ref newCommand);

			return newCommand;
		}

		public override Object Clone()
		{
			return new CaseEnd(this);
		}

		public override Int32 CompareTo(Object obj)
		{
			if (obj is CaseEnd)
			{
				return base.CompareTo(obj);
			}

			return -1;
		}
		#endregion Methods

		#region from/to file text to/from object
		public override bool fromPcdmisCommand(Command cmd)
		{
			// Succeeds only when the base read succeeds and the mode is still ENDCASE afterwards,
			// so a command the base turns into a GOTO mode reads as false.
			return base.fromPcdmisCommand(cmd) && ModeType == Modes.ENDCASE;
		}

		public override bool toPcdmisCommand(ref Command cmd)
		{

			// Writes no fields into cmd; the result only reports whether ModeType is still
			// ENDCASE.
			if (ModeType != Modes.ENDCASE)
				return false;

			return true;
		}

		#endregion
	}
}
