/*
 * Wraps a native dimension command as an IDimension. Result values are read by key through the
 * inherited Get, NominalAngle can be written through Set, and DataPoints gathers points from
 * linked feature commands. ToolkitMetaData lists the property keys while a native command is
 * attached and otherwise falls back to the temporary dictionary. The class has its own creation
 * GUID and a shorter key list than FcFDimension.
 */
using DataModel;
using Garrolor.PCDMIS;
using PcDmisViewFactory.Interfaces;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Dimensions;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;

internal class LegacyDimension : LegacyCommand, IDimension
{
	/// <summary>
	/// Returns the same constant as StaticCreationGUID, so instance-level and type-level lookups
	/// agree; the value differs from FcFDimension's.
	/// </summary>
	public override Guid CreationGUID
	{
		get
		{
			Guid result = new Guid("ab4f1a8b-7cfc-4af9-9fe9-5b55ea42bcba");
			// Keeps this wrapper reachable until the getter returns, so finalization cannot run
			// while it is in use.
			GC.KeepAlive(this);
			return result;
		}
	}

	public static Guid StaticCreationGUID
	{
		get
		{
			Guid result = new Guid("ab4f1a8b-7cfc-4af9-9fe9-5b55ea42bcba");
			return result;
		}
	}

	/// <summary>
	/// Values are fetched by key and unboxed; a null or wrongly typed stored value throws at the
	/// cast.
	/// </summary>
	public virtual double Bonus => (double)Get("Bonus");

	public virtual double Deviation => (double)Get("Deviation");

	public virtual double DeviationAngle => (double)Get("DeviationAngle");

	public virtual Point3 DeviationPosition => (Point3)Get("DeviationPosition");

	public virtual Point3 DeviationVector => (Point3)Get("DeviationVector");

	public virtual double Max => (double)Get("Max");

	public virtual double Mean => (double)Get("Mean");

	public virtual double Measured => (double)Get("Measured");

	public virtual double Min => (double)Get("Min");

	public virtual double MinusTolerance => (double)Get("MinusTolerance");

	public virtual double Nominal => (double)Get("Nominal");

	/// <summary>
	/// Setter and getter share the NominalAngle key, so a value written here is what Get later
	/// returns, provided the base stores it.
	/// </summary>
	public virtual double NominalAngle
	{
		get
		{
			return (double)Get("NominalAngle");
		}
		set
		{
			Set("NominalAngle", (object)value);
		}
	}

	public virtual double OutTolerance => (double)Get("OutTolerance");

	public virtual double PlusTolerance => (double)Get("PlusTolerance");

	public virtual double StandardDeviation => (double)Get("StandardDeviation");

	/// <summary>
	/// Collects the points of every linked command that is an IFeature, in visiting order, into a
	/// new list; other commands are skipped, and no features gives an empty list.
	/// </summary>
	public virtual SerializableList<IPoint> DataPoints
	{
		get
		{
			SerializableList<IPoint> val = new SerializableList<IPoint>();
			foreach (IToolkitCommand externalCommand in DictionaryHelper.GetExternalCommands(this))
			{
				if (externalCommand is IFeature)
				{
					val.AddRange(((IFeature)externalCommand).DataPoints);
				}
			}
			GC.KeepAlive(this);
			return val;
		}
	}

	/// <summary>
	/// With a native command attached, builds the key list below; otherwise returns
	/// m_TempDictionary's metadata.
	/// </summary>
	public override unsafe ICollection<IToolkitMetaData> ToolkitMetaData
	{
		get
		{
			if (m_PCDMISCommand != null)
			{
				List<IToolkitMetaData> list = new List<IToolkitMetaData>();
				ToolkitFactory.GetInstance();
				list.Add(Module1.CreateToolkitMetaData("PCDMISType", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("PCDMISUID", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("ID", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("Angle", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("ArrowMultiplier", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("Axis", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("Feature1", false, true, false));
				// Feature2 and Feature3 are added only for non-empty string values, so the list
				// has 18 entries with neither and 20 with both.
				object obj = Get("Feature2");
				if (obj as string != null && ((string)obj).Length > 0)
				{
					list.Add(Module1.CreateToolkitMetaData("Feature2", false, true, false));
				}
				obj = Get("Feature3");
				if (obj as string != null && ((string)obj).Length > 0)
				{
					list.Add(Module1.CreateToolkitMetaData("Feature3", false, true, false));
				}
				// The three command keys take a different flag pattern and are always listed, even
				// when Feature2 or Feature3 was left out.
				list.Add(Module1.CreateToolkitMetaData("Feature1Command", false, false, true));
				list.Add(Module1.CreateToolkitMetaData("Feature2Command", false, false, true));
				list.Add(Module1.CreateToolkitMetaData("Feature3Command", false, false, true));
				list.Add(Module1.CreateToolkitMetaData("GraphicalAnalysis", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("Length", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("MinusTolerance", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("Nominal", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("NominalAngle", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("PlusTolerance", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("TextualAnalysis", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("Units", false, true, false));
				GC.KeepAlive(this);
				return list;
			}
			ICollection<IToolkitMetaData> result = m_TempDictionary.ToolkitMetaData;
			GC.KeepAlive(this);
			return result;
		}
	}

	/// <summary>
	/// Stores the part program pointer; the finally block disposes the base part if the body fails
	/// to finish.
	/// </summary>
	public unsafe LegacyDimension(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr, IMeasurementRoutine* i_PartProgram)
		: base(i_PCDMISCommand, i_CmdMgr)
	{
		bool constructed = false;
		try
		{
			m_pPartProgram = i_PartProgram;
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
	/// Overload without a part program; m_pPartProgram is set to null.
	/// </summary>
	public unsafe LegacyDimension(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr)
		: base(i_PCDMISCommand, i_CmdMgr)
	{
		bool constructed = false;
		try
		{
			m_pPartProgram = null;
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
	/// Serialization hooks are empty for this type.
	/// </summary>
	public override void DoBeforeSerialization()
	{
	}

	public override void DoAfterDeserialization()
	{
	}

	/// <summary>
	/// Passes the disposing flag through unchanged to LegacyCommand.
	/// </summary>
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
