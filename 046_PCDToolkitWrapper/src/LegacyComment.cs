/*
 * Wraps a native comment command and can keep the measurement routine pointer it came from. Its
 * metadata reports four fixed keys while the native command is attached, and it falls back to the
 * temporary dictionary's metadata when none is attached. The serialization hooks are overridden
 * with empty bodies, and disposal forwards to the base.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;

using Garrolor.PCDMIS;
using DataModel;

using Newtonsoft.Json;

using CytaVik.Toolkit;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Mapping;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.CommandExecution.Execution;

internal class LegacyComment : LegacyCommand
{
	/// <summary>
	/// If storing the routine pointer throws, constructed stays false and the base object is disposed.
	/// This keeps a half-built object from holding the native command.
	/// </summary>
	public unsafe LegacyComment(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr, IMeasurementRoutine* i_PartProgram): base(i_PCDMISCommand, i_CmdMgr)
	{
		bool constructed = false;
		try
		{
			this.m_pPartProgram = i_PartProgram;
			constructed = true;
		}
		finally
		{
			if (!constructed)
			{
				base.Dispose(true);
			}
		}
	}

	/// <summary>
	/// Uses the same guarded construction as the overload above, but stores no routine pointer.
	/// </summary>
	public unsafe LegacyComment(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr): base(i_PCDMISCommand, i_CmdMgr)
	{
		bool constructed = false;
		try
		{
			this.m_pPartProgram = null;
			constructed = true;
		}
		finally
		{
			if (!constructed)
			{
				base.Dispose(true);
			}
		}
	}

	public static Guid StaticCreationGUID
	{
		get
		{
			Guid guid = new Guid("83292fa5-39cf-4c2e-b359-34f12f0b4c96");
			return guid;
		}
	}

	public override Guid CreationGUID
	{
		get
		{
			Guid guid = new Guid("83292fa5-39cf-4c2e-b359-34f12f0b4c96");
			Guid result = guid;
			GC.KeepAlive(this);
			return result;
		}
	}

	public override unsafe ICollection<IToolkitMetaData> ToolkitMetaData
	{
		get
		{
			// A non-null native pointer selects the fixed list. Each entry is created with the
			// same three flags, and callers see the entries in the order they are added here.
			if (this.m_PCDMISCommand != null)
			{
				List<IToolkitMetaData> list = new List<IToolkitMetaData>();
				ToolkitFactory.GetInstance();
				list.Add(Module1.CreateToolkitMetaData("PCDMISType", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("ID", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("CommentText", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("CommentType", false, true, false));
				GC.KeepAlive(this);
				return list;
			}
			// With no native command, the metadata comes from m_TempDictionary instead.
			ICollection<IToolkitMetaData> toolkitMetaData = this.m_TempDictionary.ToolkitMetaData;
			GC.KeepAlive(this);
			return toolkitMetaData;
		}
	}

	/// <summary>
	/// These overrides have empty bodies, so the base versions of the serialization hooks do not
	/// run for comments.
	/// </summary>
	public override void DoBeforeSerialization()
	{
	}

	public override void DoAfterDeserialization()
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
