/*
 * Wraps a native dimension command as an IDimension. Each result property is read by key through
 * the inherited Get and unboxed, and NominalAngle can also be written back through Set. DataPoints
 * joins the points of the feature commands linked to this one. ToolkitMetaData lists the property
 * keys while a native command is attached and otherwise returns the temporary dictionary's
 * metadata. The class matches LegacyDimension except for its own creation GUID and three extra
 * metadata keys.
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

/// <summary>
/// Has no fields of its own: its state lives in LegacyCommand, which it reaches through Get, Set,
/// m_PCDMISCommand, m_TempDictionary and m_pPartProgram.
/// </summary>
internal class FcFDimension : LegacyCommand, IDimension
{
	/// <summary>
	/// Returns the same fixed GUID as StaticCreationGUID, so code with an instance and code with
	/// only the type identify it alike; the GUID differs from LegacyDimension's.
	/// </summary>
	public override Guid CreationGUID
	{
		get
		{
			Guid result = new Guid("aee8674e-4e51-46f2-8504-0ac4644a35b8");
			// GC.KeepAlive keeps this wrapper reachable until this point, so it cannot be
			// finalized while a getter that depends on it is still running; the other getters end
			// with the same call.
			GC.KeepAlive(this);
			return result;
		}
	}

	public static Guid StaticCreationGUID
	{
		get
		{
			Guid result = new Guid("aee8674e-4e51-46f2-8504-0ac4644a35b8");
			return result;
		}
	}

	/// <summary>
	/// Each read-only value is fetched by key through the inherited Get and unboxed, so a null or
	/// differently typed stored value makes the cast throw instead of giving a default.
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
	/// The only writable result value: the setter boxes the double and stores it under the same key
	/// the getter reads.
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
	/// Builds a new list on every read. It walks the commands linked to this one, skips any that
	/// are not IFeature, and appends each feature's points in visiting order; with no linked
	/// features the result is empty.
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
	/// While a native command is attached, returns a fixed list of property keys built on each
	/// call; without one, returns whatever m_TempDictionary holds.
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
				// Feature2 and Feature3 are listed only when their value is a non-empty string.
				// For example, with Feature2 "PLN1" and Feature3 empty, the list holds 22 entries
				// instead of the base 21.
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
				// The three command keys use a different flag pattern from the other keys and are
				// added whether or not Feature2 or Feature3 was listed above.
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
				// These three keys appear here but not in LegacyDimension's list.
				list.Add(Module1.CreateToolkitMetaData("IsFormPerUnit", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("IsCompositeEvaluation", false, true, false));
				list.Add(Module1.CreateToolkitMetaData("StandardType", false, true, false));
				GC.KeepAlive(this);
				return list;
			}
			ICollection<IToolkitMetaData> result = m_TempDictionary.ToolkitMetaData;
			GC.KeepAlive(this);
			return result;
		}
	}

	/// <summary>
	/// Stores the part program pointer; if the body does not complete, the finally block disposes
	/// the base part so a half-built wrapper does not keep holding the command.
	/// </summary>
	public unsafe FcFDimension(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr, IMeasurementRoutine* i_PartProgram)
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
	/// Same as above but without a part program, so m_pPartProgram is null.
	/// </summary>
	public unsafe FcFDimension(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr)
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
	/// Both serialization hooks do nothing for this type.
	/// </summary>
	public override void DoBeforeSerialization()
	{
	}

	public override void DoAfterDeserialization()
	{
	}

	/// <summary>
	/// Forwards the disposing flag unchanged to the base class, which holds all state to release.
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
