/*
 * Exposes a native cone feature command as an ICone through key-mapped properties over the
 * inherited Get and Set. It also derives vertex and height values from the stored center, axis,
 * diameter and angle. Several names map to other keys: MidPoint maps to "MeasCenter"/"TheoCenter",
 * AxisVector to "MeasVector"/"TheoVector", Length to the Height keys, and StartAngle/EndAngle to
 * "StartAngle2"/"EndAngle2". The vertex properties convert between the stored center and the apex.
 * The computed heights go through the vertex getters, so they depend on all of center, axis,
 * diameter and angle.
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

internal class LegacyCone : LegacyFeature, ICone
{
	public unsafe LegacyCone(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr): base(i_PCDMISCommand, i_CmdMgr)
	{
	}

	public static Guid StaticCreationGUID
	{
		get
		{
			Guid guid = new Guid("eb33451c-8ce5-4be9-819c-69d07c9f38b9");
			return guid;
		}
	}

	/// <summary>
	/// Shares the "MeasCenter" key with MeasVertex, whose setter stores its value there after
	/// shifting it along the axis.
	/// </summary>
	public virtual Point3 MeasMidPoint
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

	public virtual Point3 TheoMidPoint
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

	public virtual Point3 MeasAxisVector
	{
		get
		{
			return base.Get("MeasVector") as Point3;
		}
		set
		{
			base.Set("MeasVector", value);
		}
	}

	public virtual Point3 TheoAxisVector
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

	public virtual double MeasAngle
	{
		get
		{
			return ((double)base.Get("MeasAngle"));
		}
		set
		{
			base.Set("MeasAngle", value);
		}
	}

	public virtual double TheoAngle
	{
		get
		{
			return ((double)base.Get("TheoAngle"));
		}
		set
		{
			base.Set("TheoAngle", value);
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
			return ((double)base.Get("MeasHeight"));
		}
		set
		{
			base.Set("MeasHeight", value);
		}
	}

	public virtual double TheoLength
	{
		get
		{
			return ((double)base.Get("TheoHeight"));
		}
		set
		{
			base.Set("TheoHeight", value);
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

	/// <summary>
	/// The angle is treated as the full cone angle in degrees: dividing by 360 gives half of it in
	/// radians, and radius/tan(half angle) is the axial distance from center to apex. For diameter
	/// 10 and angle 90, the offset is 5/tan(45°) = 5, so the vertex is the center minus the axis
	/// vector times 5.
	/// </summary>
	public virtual Point3 MeasVertex
	{
		get
		{
			Point3 point = base.Get("MeasCenter") as Point3;
			double vertexOffset = 0.0;
			double radius = this.MeasDiameter * 0.5;
			vertexOffset = radius / Math.Tan(this.MeasAngle * Math.PI / 360.0);
			point -= this.MeasAxisVector * vertexOffset;
			GC.KeepAlive(this);
			return point;
		}
		set
		{
			// This is the inverse of the getter. The given apex is moved back along the axis by
			// the same offset and stored as the center, so MeasDiameter, MeasAngle and
			// MeasAxisVector must already hold values.
			double vertexOffset = 0.0;
			double radius = this.MeasDiameter * 0.5;
			vertexOffset = radius / Math.Tan(this.MeasAngle * Math.PI / 360.0);
			value += this.MeasAxisVector * vertexOffset;
			base.Set("MeasCenter", value);
		}
	}

	public virtual Point3 TheoVertex
	{
		get
		{
			Point3 point = base.Get("TheoCenter") as Point3;
			// A zero angle returns the center unchanged, which avoids dividing by tan(0).
			if (this.TheoAngle != 0.0)
			{
				double vertexOffset = 0.0;
				double radius = this.TheoDiameter * 0.5;
				vertexOffset = radius / Math.Tan(this.TheoAngle * Math.PI / 360.0);
				point -= this.TheoAxisVector * vertexOffset;
			}
			GC.KeepAlive(this);
			return point;
		}
		set
		{
			if (this.TheoAngle != 0.0)
			{
				double vertexOffset = 0.0;
				double radius = this.TheoDiameter * 0.5;
				vertexOffset = radius / Math.Tan(this.TheoAngle * Math.PI / 360.0);
				value += this.TheoAxisVector * vertexOffset;
			}
			base.Set("TheoCenter", value);
		}
	}

	public virtual double TheoStartHeight
	{
		get
		{
			Point3 point = this.TheoStartPoint;
			// The height is the distance from the vertex to the start point, signed by direction.
			// With the vertex at the origin and axis (0,0,1), a start point at (0,0,3) gives
			// vertex minus point (0,0,-3) and dot -3, so the height is 3. A point at (0,0,-2)
			// gives dot 2, so the height is -2.
			Point3 point2 = this.TheoVertex - point;
			double result;
			if (point2.Dot(this.TheoAxisVector) > 0.0)
			{
				double height = -point2.Norm();
				GC.KeepAlive(this);
				result = height;
			}
			else
			{
				double height = point2.Norm();
				GC.KeepAlive(this);
				result = height;
			}
			return result;
		}
		set
		{
			// The setter writes "TheoStartHeight", but the getter computes from the vertex and
			// start point and does not read that key.
			base.Set("TheoStartHeight", value);
		}
	}

	public virtual double MeasStartHeight
	{
		get
		{
			// Unlike MeasEndHeight, this reads the stored value rather than computing it from the
			// vertex.
			return ((double)base.Get("MeasStartHeight"));
		}
		set
		{
			base.Set("MeasStartHeight", value);
		}
	}

	public virtual double TheoEndHeight
	{
		get
		{
			Point3 point = this.TheoEndPoint;
			Point3 point2 = this.TheoVertex - point;
			double result;
			if (point2.Dot(this.TheoAxisVector) > 0.0)
			{
				double height = -point2.Norm();
				GC.KeepAlive(this);
				result = height;
			}
			else
			{
				double height = point2.Norm();
				GC.KeepAlive(this);
				result = height;
			}
			return result;
		}
		set
		{
			base.Set("TheoEndHeight", value);
		}
	}

	public virtual double MeasEndHeight
	{
		get
		{
			Point3 point = this.MeasEndPoint;
			Point3 point2 = this.MeasVertex - point;
			double result;
			if (point2.Dot(this.MeasAxisVector) > 0.0)
			{
				double height = -point2.Norm();
				GC.KeepAlive(this);
				result = height;
			}
			else
			{
				double height = point2.Norm();
				GC.KeepAlive(this);
				result = height;
			}
			return result;
		}
		set
		{
			base.Set("MeasEndHeight", value);
		}
	}

	public override Guid CreationGUID
	{
		get
		{
			Guid guid = new Guid("eb33451c-8ce5-4be9-819c-69d07c9f38b9");
			Guid result = guid;
			GC.KeepAlive(this);
			return result;
		}
	}

	public virtual double StartAngle
	{
		get
		{
			// Stored under "StartAngle2", not the "StartAngle" key that the circle and cylinder
			// wrappers use.
			return ((double)base.Get("StartAngle2"));
		}
		set
		{
			base.Set("StartAngle2", value);
		}
	}

	public virtual double EndAngle
	{
		get
		{
			return ((double)base.Get("EndAngle2"));
		}
		set
		{
			base.Set("EndAngle2", value);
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
