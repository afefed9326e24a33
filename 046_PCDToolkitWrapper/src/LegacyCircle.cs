/*
 * Exposes a native circle feature command as an ICircle by mapping each typed property onto a
 * string key, read through the inherited Get and written through the inherited Set. The wrapper
 * holds no circle values of its own. Every read goes back to the base store, so a value set here
 * is seen by the next get on the same key. Some property names differ from their keys:
 * MeasCentroid and TheoCentroid use "MeasCenter" and "TheoCenter", and BFType uses "BestFitType".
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
using CytaVik.Toolkit.CommandExecution.Execution;
using CytaVik.Toolkit.CommandExecution.Execution.MeasuredItem;
internal class LegacyCircle : LegacyFeature, ICircle
{
	public unsafe LegacyCircle(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr): base(i_PCDMISCommand, i_CmdMgr)
	{
	}

	/// <summary>
	/// Returns the same GUID as the CreationGUID override, so the circle type can be matched
	/// without building an instance.
	/// </summary>
	public static Guid StaticCreationGUID
	{
		get
		{
			Guid guid = new Guid("033df8b6-fc43-49ff-b61f-c8bd64c02cea");
			return guid;
		}
	}

	public override Point3 MeasVector
	{
		get
		{
			// The as cast yields null instead of throwing when the stored value is missing or is
			// not a Point3.
			return base.Get("MeasVector") as Point3;
		}
		set
		{
			base.Set("MeasVector", value);
		}
	}

	public override Point3 TheoVector
	{
		get
		{
			return base.Get("TheoVector") as Point3;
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
			// This is an unboxing cast, so it throws if the stored value is null or is boxed as
			// another type; the key must hold a double.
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

	public virtual CircleType CircleType
	{
		get
		{
			return ((CircleType)base.Get("CircleType"));
		}
		set
		{
			base.Set("CircleType", value);
		}
	}

	public virtual MATHTYPE BFType
	{
		get
		{
			// The value is stored under "BestFitType", not under the property name, and it must
			// unbox as a MATHTYPE.
			return ((MATHTYPE)base.Get("BestFitType"));
		}
		set
		{
			base.Set("BestFitType", value);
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

	public override Point3 MeasCentroid
	{
		get
		{
			return base.Get("MeasCenter") as Point3;
		}
		set
		{
			base.Set("MeasCenter", value);
		}
	}

	public override Point3 TheoCentroid
	{
		get
		{
			return base.Get("TheoCenter") as Point3;
		}
		set
		{
			base.Set("TheoCenter", value);
		}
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

	/// <summary>
	/// The start and end points have getters only here, so they can be read but not written through
	/// this wrapper.
	/// </summary>
	public virtual Point3 MeasStartPoint
	{
		get
		{
			return base.Get("MeasStartPoint") as Point3;
		}
	}

	public virtual Point3 TheoStartPoint
	{
		get
		{
			return base.Get("TheoStartPoint") as Point3;
		}
	}

	public virtual Point3 MeasEndPoint
	{
		get
		{
			return base.Get("MeasEndPoint") as Point3;
		}
	}

	public virtual Point3 TheoEndPoint
	{
		get
		{
			return base.Get("TheoEndPoint") as Point3;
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

	public override Guid CreationGUID
	{
		get
		{
			Guid guid = new Guid("033df8b6-fc43-49ff-b61f-c8bd64c02cea");
			Guid result = guid;
			// Keeps this wrapper reachable until the GUID has been produced.
			GC.KeepAlive(this);
			return result;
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
	/// In the disposing branch, the finally block passes true to the base even if the try body
	/// throws. The other branch passes false, so the base decides what to release in each case.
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
