/*
 * Wraps a native alignment command as a read-only IAlignment. Each property fetches its value by
 * key through the inherited Get and casts it, and both transform setters refuse any change by
 * throwing.
 */
using DataModel;
using Garrolor.PCDMIS;
using PcDmisViewFactory.Interfaces;
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;

internal class LegacyAlignment : LegacyCommand, IAlignment
{
	public virtual ITransform MachineToPart
	{
		get
		{
			return (ITransform)Get("MachineToPart");
		}
		// Assigning always throws a plain Exception, so the alignment cannot be changed through
		// this wrapper; CADToPart behaves the same.
		set
		{
			throw new Exception("Not allowed to change the PC-DMIS alignment.");
		}
	}

	public virtual ITransform CADToPart
	{
		get
		{
			return (ITransform)Get("CADToPart");
		}
		set
		{
			throw new Exception("Not allowed to change the PC-DMIS alignment.");
		}
	}

	public virtual bool IsValid
	{
		[return: MarshalAs(UnmanagedType.U1)]
		get
		{
			// Reads the CHECKALIGN key and unboxes it, so a null or non-bool stored value throws
			// rather than reporting false.
			return (bool)Get("CHECKALIGN");
		}
	}

	public virtual ConstrainedAxes AxesConstraints => (ConstrainedAxes)Get("AXESCONSTRAINTS");

	/// <summary>
	/// Adds no state; everything is kept by LegacyCommand.
	/// </summary>
	public unsafe LegacyAlignment(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr)
		: base(i_PCDMISCommand, i_CmdMgr)
	{
	}

	[HandleProcessCorruptedStateExceptions]
	protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
	{
		if (disposing)
		{
			base.Dispose(true);
		}
		else
		{
			base.Dispose(false);
		}
	}
}
