/*
 * Wraps a native clearance plane command as an IClearancePlane with no members beyond construction
 * and disposal, so all data access goes through the inherited command wrapper. Disposal only
 * forwards the disposing flag to the base, from a finally block in the managed case.
 */
using System.Diagnostics.CodeAnalysis;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

using Garrolor.PCDMIS;
using DataModel;

using CytaVik.Toolkit;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Mapping;
using CytaVik.Toolkit.CommandExecution.Execution;

internal class LegacyClearancePlane : LegacyCommand, IClearancePlane
{
	public unsafe LegacyClearancePlane(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr): base(i_PCDMISCommand, i_CmdMgr)
	{
	}

	[HandleProcessCorruptedStateExceptions]
	protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
	{
		if (disposing)
		{
			try
			{
			}
			finally
			{
				base.Dispose(true);
			}
		}
		else
		{
			base.Dispose(false);
		}
	}
}
