/*
 * Exposes a native cylinder feature command as an ICylinder by mapping typed properties onto
 * string keys of the inherited store. It overrides Get so that the key "TheoAxisVector" is
 * redirected to "TheoVector". The measured axis reads "MeasAxisVector", while the nominal axis is
 * stored under "TheoVector". The start and end points can be written as well as read. NumLevels is
 * read-only and comes from the "LEVELS" key.
 */
using System;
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

internal class LegacyCylinder : LegacyFeature, ICylinder
{
	public unsafe LegacyCylinder(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr): base(i_PCDMISCommand, i_CmdMgr)
	{
	}

	public static Guid StaticCreationGUID
	{
		get
		{
			Guid guid = new Guid("49a60a23-bd40-4579-a0c8-174241b63ea3");
			return guid;
		}
	}

	/// <summary>
	/// Returns the same GUID as StaticCreationGUID, and KeepAlive keeps the wrapper reachable until
	/// the value returns.
	/// </summary>
	public override Guid CreationGUID
	{
		get
		{
			Guid guid = new Guid("49a60a23-bd40-4579-a0c8-174241b63ea3");
			Guid result = guid;
			GC.KeepAlive(this);
			return result;
		}
	}

	public virtual Point3 MeasAxisVector
	{
		get
		{
			return base.Get("MeasAxisVector") as Point3;
		}
		set
		{
			base.Set("MeasAxisVector", value);
		}
	}

	/// <summary>
	/// This reads through this.Get, so the override maps the read to "TheoVector". The setter
	/// writes the same "TheoVector" key directly through base.Set.
	/// </summary>
	public virtual Point3 TheoAxisVector
	{
		get
		{
			return this.Get("TheoAxisVector") as Point3;
		}
		set
		{
			base.Set("TheoVector", value);
		}
	}

	public virtual double MeasDiameter
	{
		get
		{
			return ((double)base.Get("MeasDiameter"));
		}
		set
		{
			base.Set("MeasDiameter", value);
		}
	}

	public virtual double TheoDiameter
	{
		get
		{
			return ((double)base.Get("TheoDiameter"));
		}
		set
		{
			base.Set("TheoDiameter", value);
		}
	}

	public virtual bool Inner
	{
		get
		{
			return ((bool)base.Get("Inner"));
		}
		set
		{
			base.Set("Inner", value);
		}
	}

	public virtual double MeasLength
	{
		get
		{
			return ((double)base.Get("MeasLength"));
		}
		set
		{
			base.Set("MeasLength", value);
		}
	}

	public virtual double TheoLength
	{
		get
		{
			return ((double)base.Get("TheoLength"));
		}
		set
		{
			base.Set("TheoLength", value);
		}
	}

	public virtual Point3 MeasMidPoint
	{
		get
		{
			return base.Get("MeasMidPoint") as Point3;
		}
		set
		{
			base.Set("MeasMidPoint", value);
		}
	}

	public virtual Point3 TheoMidPoint
	{
		get
		{
			return base.Get("TheoMidPoint") as Point3;
		}
		set
		{
			base.Set("TheoMidPoint", value);
		}
	}

	public virtual Point3 MeasStartPoint
	{
		get
		{
			return base.Get("MeasStartPoint") as Point3;
		}
		set
		{
			base.Set("MeasStartPoint", value);
		}
	}

	public virtual Point3 TheoStartPoint
	{
		get
		{
			return base.Get("TheoStartPoint") as Point3;
		}
		set
		{
			base.Set("TheoStartPoint", value);
		}
	}

	public virtual Point3 MeasEndPoint
	{
		get
		{
			return base.Get("MeasEndPoint") as Point3;
		}
		set
		{
			base.Set("MeasEndPoint", value);
		}
	}

	public virtual Point3 TheoEndPoint
	{
		get
		{
			return base.Get("TheoEndPoint") as Point3;
		}
		set
		{
			base.Set("TheoEndPoint", value);
		}
	}

	public virtual Point3 ZeroAngleVector
	{
		get
		{
			return base.Get("ZeroAngleVector") as Point3;
		}
		set
		{
			base.Set("ZeroAngleVector", value);
		}
	}

	public virtual bool Clockwise
	{
		get
		{
			return ((bool)base.Get("Clockwise"));
		}
		set
		{
			base.Set("Clockwise", value);
		}
	}

	/// <summary>
	/// Only the exact, case-sensitive key "TheoAxisVector" is renamed; every other key, including
	/// null, passes to the base unchanged. Because this is an override, any caller going through
	/// Get sees the rename, not only the TheoAxisVector property.
	/// </summary>
	public override object Get(string i_Key)
	{
		if (i_Key == "TheoAxisVector")
		{
			i_Key = "TheoVector";
		}
		GC.KeepAlive(this);
		return base.Get(i_Key);
	}

	public virtual double StartAngle
	{
		get
		{
			return ((double)base.Get("StartAngle"));
		}
		set
		{
			base.Set("StartAngle", value);
		}
	}

	public virtual double EndAngle
	{
		get
		{
			return ((double)base.Get("EndAngle"));
		}
		set
		{
			base.Set("EndAngle", value);
		}
	}

	public virtual int NumLevels
	{
		get
		{
			// Unboxing to int throws unless "LEVELS" holds a boxed int; a boxed long or double
			// would not convert.
			return ((int)base.Get("LEVELS"));
		}
	}

	public virtual bool Use2017AnglesMethod
	{
		get
		{
			return ((bool)base.Get("Use2017AnglesMethod"));
		}
		set
		{
			base.Set("Use2017AnglesMethod", value);
		}
	}

	/// <summary>
	/// Only the base is disposed, and in the managed branch this happens from a finally block, so
	/// it runs even if the try body throws.
	/// </summary>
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
