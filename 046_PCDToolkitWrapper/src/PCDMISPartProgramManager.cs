/*
 * Command lookup and navigation for a measurement routine held as a native pointer. Lookups try
 * the specialised command manager first and fall back to the base interface. Inserting at the
 * start is refused, and the before and after searches pass false to the backward and forward
 * search helpers.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Garrolor.PCDMIS;
using CytaVik.PCDMIS;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.PartProgram;

internal partial class PCDMISPartProgramManager : BasePartProgramManager, IPCDMISPartProgramManager, IReEvaluateExpressions
{
	private IToolkitCommand GetCommandFromCommandManager(Guid i_Guid)
	{
		IToolkitCommand result = null;
		// The base-command lookup is tried only on the specialised manager; a null result there
		// also falls through to GetCommand by Guid.
		if (CommandManager as PCDMISCommandManager != null)
		{
			result = ((PCDMISCommandManager)CommandManager).GetCommandByBaseCommand(i_Guid);
		}
		if (result == null)
		{
			result = CommandManager.GetCommand(i_Guid);
		}
		GC.KeepAlive(this);
		return result;
	}

	private unsafe IToolkitCommand GetBaseCommand(IToolkitCommand i_Cmd)
	{
		IToolkitCommand result;
		// With any other manager type the result is null.
		if (CommandManager as PCDMISCommandManager == null)
		{
			result = null;
		}
		else
		{
			IToolkitCommand baseCommand = ((PCDMISCommandManager)CommandManager).GetBaseCommand(i_Cmd);
			result = baseCommand;
		}
		GC.KeepAlive(this);
		return result;
	}

	public unsafe PCDMISPartProgramManager(IMeasurementRoutine* i_PartProgram, List<IToolkitManager> i_List, string i_Path, string i_LanguageCulture) : base(i_List, i_Path, i_LanguageCulture)
	{
		this.m_pPartProgram = i_PartProgram;
	}

	public override void InsertAtBeginning(IToolkitCommand i_CommandToInsert)
	{
		// Always throws, so callers must insert at another position.
		throw new Exception("Can't insert at beginning!");
	}

	public override void FindCommandBefore(FindCommandDelegate i_Callback, IToolkitCommand i_FindBefore)
	{
		this.FindCommandBack(i_Callback, i_FindBefore, false);
	}

	public override void FindCommandAfter(FindCommandDelegate i_Callback, IToolkitCommand i_FindAfter)
	{
		this.FindCommandForward(i_Callback, i_FindAfter, false);
	}

	private unsafe IMeasurementRoutine* m_pPartProgram;
}
