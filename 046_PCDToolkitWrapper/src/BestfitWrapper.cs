using System;

using Garrolor.PCDMIS;
using CytaVik.Toolkit.MathTools;

internal partial class PCDMISBestfit : IBestfit, IDisposable
{
	/// <summary>
	/// The unmanaged IBestFit pointer
	/// </summary>
	protected unsafe DataModel.IBestFit* m_pBestfit;
	/// <summary>
	/// The unmanaged part program
	/// </summary>
	protected unsafe IMeasurementRoutine* m_pPartProgram;
	/// <summary>
	/// The transformation.  may be NULL.
	/// </summary>
	protected ITransform m_Transform;

	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfit( IMeasurementRoutine* i_PartProgram )
	{
		// The part program pointer is only stored here. No code in this file releases it, so its
		// lifetime stays with the caller that passed it in.
		m_pPartProgram = i_PartProgram;
		// The best-fit pointer starts null. Dispose and the shape-specific release calls may run
		// before any fit has been made, so they must handle this null start.
		m_pBestfit = null;
		// A null transform means results are returned in the engine's own coordinates. Every
		// getter that maps results back checks for null first.
		m_Transform = null;
	}	// end constructor

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public virtual int DoMath()
	{
		// The base overloads do no fitting and always report success. Each shape class overrides
		// them and routes them to its own fit.
		return 0;
	}	// end DoMath

	/// <summary>
	/// Calculate best fit on center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public virtual int DoMath( Point3 i_dCtr )
	{
		return 0;
	}	// end DoMath

	/// <summary>
	/// Calculate best fit on center and vector
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <returns>0 on success</returns>
	public virtual int DoMath( Point3 i_dCtr, Point3 i_dVec )
	{
		return 0;
	}	// end DoMath

	/// <summary>
	/// Calculate best fit on center, vector and cutoff distance
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <param name="i_dCutoff">The cutoff</param>
	/// <returns>0 on success</returns>
	public virtual int DoMath( Point3 i_dCtr, Point3 i_dVec, double i_dCutoff )
	{
		return 0;
	}	// end DoMath

	/// <summary>
	/// Private dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	protected virtual void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		// Unmanaged best-fit state is released only on an explicit Dispose, not from the finalizer
		// path.
		if ( disposing )
		{
			// Derived classes call this after releasing their shape-specific state. That order
			// lets the shape release still use the shared best-fit object.
			ReleaseBestfit();
		}	// end if
	}	// end Dispose

	/// <summary>
	/// IDisposable accessor
	/// </summary>
	public void Dispose()
	{
		// Passing true selects the explicit-dispose path in every override, which releases both
		// shape state and the shared best-fit.
		Dispose( true );
		// Resources are already released, so a later finalizer run would be redundant.
		GC.SuppressFinalize( this );
		// Keeps this object reachable until the unmanaged release calls above have returned.
		// Otherwise the collector could finalize it partway through.
		GC.KeepAlive( this );
	}	// end Dispose
}

internal partial class PCDMISBestfitCircle : PCDMISBestfit, IBestfitCircle
{
	/// <summary>
	/// Circle cleanup is the same release call that Dispose uses.
	/// </summary>
	private
	void DestroyCircle()
	{
		ReleaseCircle();
	}	// end DestroyCircle

	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitCircle( IMeasurementRoutine* i_PartProgram )
	: base ( i_PartProgram )
	{
	}	// end constructor

	/// <summary>
	/// Best Fit Circle Direction
	/// </summary>
	public virtual bool Clockwise
	{
		[param: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		set
		{
		}	// end set
	}	// end property Clockwise

	/// <summary>
	/// Best Fit Circle Math Type
	/// </summary>
	public virtual MATHTYPE BFType
	{
		set
		{
		}	// end set
	}	// end property BFType

	/// <summary>
	/// Best Circle Measured Center Point
	/// </summary>
	public virtual Point3 MeasCentroid
	{
		get
		{
			// In every getter here, measured values use a second argument of 3 and theoretical
			// values use 2. The first argument picks the quantity, and the same first argument is
			// shared across shapes.
			var r = gp_helper_point3( 0, 3 );

			// The field is read once into a local, so the null check and the call below see the
			// same reference even if the field is reassigned meanwhile.
			var transform = m_Transform;
			if ( transform != null )
			{
				// Centers are positions, so they are mapped back with no options and translation
				// applies.
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			// Holds this object alive until the unmanaged read and the transform are done. That
			// stops finalization from freeing the native state mid-read.
			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasCentroid

	/// <summary>
	/// Best Fit Circle Measured Diameter
	/// </summary>
	public virtual double MeasDiameter
	{
		set
		{
		}	// end set
	}	// end property MeasDiameter

	/// <summary>
	/// Best circle Measured Vector
	/// </summary>
	public virtual Point3 MeasVector
	{
		get
		{
			// The first argument is 1 for the feature direction. The same value is used by the
			// cone, cylinder, line, plane, polygon and slot axis getters.
			var r = gp_helper_point3( 1, 3 );

			var transform = m_Transform;
			if ( transform != null )
			{
				// A vector is mapped with TreatAsVector so it is handled as a direction rather
				// than a position. Passing None here would shift the vector by the transform's
				// offset.
				r = transform.TransformPointBack( Transform.TransformOptions.TreatAsVector, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasVector

	/// <summary>
	/// Best Circle Theoretical Center Point
	/// </summary>
	public virtual Point3 TheoCentroid
	{
		get
		{
			// This uses the same quantity as MeasCentroid with the theoretical selector 2. Both
			// values go through the same mapping, so they stay comparable.
			var r = gp_helper_point3( 0, 2 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoCentroid

	/// <summary>
	/// Best Fit Circle Theoretical Diameter
	/// </summary>
	public virtual double TheoDiameter
	{
		set
		{
		}	// end set
	}	// end property TheoDiameter

	/// <summary>
	/// Best Circle Theoretical Vector
	/// </summary>
	public virtual Point3 TheoVector
	{
		get
		{
			// This matches MeasVector with the theoretical selector and the same vector treatment.
			var r = gp_helper_point3( 1, 2 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.TreatAsVector, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoVector

	/// <summary>
	/// Best Fit Circle Start Angle
	/// </summary>
	public virtual double StartAngle
	{
		set
		{
		}	// end set
	}	// end property StartAngle

	/// <summary>
	/// Best Fit Circle End Angle
	/// </summary>
	public virtual double EndAngle
	{
		set
		{
		} 	// end set
	}	// end property EndAngle

	/// <summary>
	/// Best Fit Circle Zero Angle Vector
	/// </summary>
	public virtual Point3 ZeroAngleVector
	{
		get
		{
			// A zero vector is returned regardless of any fit result. Callers cannot use it as a
			// direction without checking its length.
			return new Point3( 0.0, 0, 0.0 );
		}	// end get
		set
		{
		}	// end set
	}	// end property ZeroAngleVector

	/// <summary>
	/// Best Fit Circle Use 2017.1 Angles Method
	/// </summary>
	public virtual bool Use2017AnglesMethod
	{
		[return: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		get
		{
			return false;
		}	// end get
		[param: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		set
		{
		}	// end set
	}	// end property Use2017AnglesMethod

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		// Missing inputs are passed as null and the cutoff as 0.0. The three-argument overload
		// therefore has to accept a null center and a null vector.
		return DoMath( null, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		return DoMath( i_dCtr, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center and vector
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr, Point3 i_dVec )
	{
		return DoMath( i_dCtr, i_dVec, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Private implementation of dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		// The finalizer path still releases the circle state, because it is unmanaged and no other
		// code frees it. The shared best-fit is left to base.Dispose(false), which skips it.
		if ( !disposing )
		{
			// The finally block guarantees the base cleanup runs even if the native release
			// throws.
			try
			{
				ReleaseCircle();
			}	// end try
			finally
			{
				// False keeps the base class from touching the shared best-fit during
				// finalization.
				base.Dispose( false );
			}	// end finally
			return;
		}	// end if

		// On explicit dispose the circle state is released first and the shared best-fit second.
		// This is the reverse of acquisition.
		try
		{
			ReleaseCircle();
		}	// end try
		finally
		{
			// This runs even when ReleaseCircle fails, so the shared best-fit is still released.
			base.Dispose( true );
		}	// end finally
	}	// end Dispose
}

internal partial class PCDMISBestfitCone : PCDMISBestfit, IBestfitCone
{
	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitCone( IMeasurementRoutine* i_PartProgram )
	: base( i_PartProgram )
	{
	}	// end constructor

	private
	void DestroyCone()
	{
	}	// end DestroyCone

	/// <summary>
	/// Best Fit Cone Measured Vertex
	/// </summary>
	public virtual Point3 MeasVertex
	{
		get
		{
			// The cone's results are returned untransformed, unlike the circle and line getters.
			// With a transform set, these values stay in the engine's coordinates.
			return gp_helper_point3( 71, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasVertex

	/// <summary>
	/// Best Fit Cone Theoretical Vertex
	/// </summary>
	public virtual Point3 TheoVertex
	{
		get
		{
			return gp_helper_point3( 71, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoVertex

	/// <summary>
	/// Best Fit Cone Measured Axis Vector
	/// </summary>
	public virtual Point3 MeasAxisVector
	{
		get
		{
			return gp_helper_point3( 1, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasAxisVector

	/// <summary>
	/// Best Fit Cone theoretical Axis Vector
	/// </summary>
	public virtual Point3 TheoAxisVector
	{
		get
		{
			return gp_helper_point3( 1, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoAxisVector

	/// <summary>
	/// Best Fit Cone Measured Diameter
	/// </summary>
	public virtual double MeasDiameter
	{
		set
		{
		}	// end set
	}	// end property MeasDiameter

	/// <summary>
	/// Best Fit Cone Theoretical Diameter
	/// </summary>
	public virtual double TheoDiameter
	{
		set
		{
		}	// end set
	}	// end property TheoDiameter

	/// <summary>
	/// Best Fit Cone Measured Angle
	/// </summary>
	public virtual double MeasAngle
	{
		set
		{
		}	// end set
	}	// end property MeasAngle

	/// <summary>
	/// Best Fit Cone Theoretical Angle
	/// </summary>
	public virtual double TheoAngle
	{
		set
		{
		}	// end set
	}	// end property TheoAngle

	/// <summary>
	/// Best Fit Cone Measured Start Height
	/// </summary>
	public virtual double MeasStartHeight
	{
		get
		{
			// Heights, lengths and angles below are fixed at 0.0 and are not read from the fit.
			GC.KeepAlive( this );
			return 0.0;
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasStartHeight

	/// <summary>
	/// Best Fit Cone Theoretical Start Height
	/// </summary>
	public virtual double TheoStartHeight
	{
		get
		{
			GC.KeepAlive( this );
			return 0.0;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoStartHeight

	/// <summary>
	/// Best Fit Cone Measured End Height
	/// </summary>
	public virtual double MeasEndHeight
	{
		get
		{
			GC.KeepAlive( this );
			return 0.0;
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasEndHeight

	/// <summary>
	/// Best Fit Cone Theoretical End Height
	/// </summary>
	public virtual double TheoEndHeight
	{
		get
		{
			GC.KeepAlive( this );
			return 0.0;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoEndHeight

	/// <summary>
	/// Best Fit Cone Measured Length
	/// </summary>
	public virtual double MeasLength
	{
		get
		{
			GC.KeepAlive( this );
			return 0.0;
		}	// end get
	}	// end property MeasLength

	/// <summary>
	/// Best Fit Cone Theoretical Length
	/// </summary>
	public virtual double TheoLength
	{
		get
		{
			GC.KeepAlive( this );
			return 0.0;
		}	// end get
	}	// end property TheoLength

	/// <summary>
	/// Best Fit Cone Zero Angle Vector
	/// </summary>
	public virtual Point3 ZeroAngleVector
	{
		set
		{
		}	// end set
	}	// end property ZeroAngleVector

	/// <summary>
	/// Best Fit Cone Start Angle
	/// </summary>
	public virtual double StartAngle
	{
		get
		{
			return 0.0;
		}	// end get
	}	// end property StartAngle

	/// <summary>
	/// Best Fit Cone End Angle
	/// </summary>
	public virtual double EndAngle
	{
		get
		{
			return 0.0;
		}	// end get
	}	// end property EndAngle

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		// The cutoff defaults to 0.0 when the caller does not give one.
		return DoMath( null, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		return DoMath( i_dCtr, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center and vector
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr, Point3 i_dVec )
	{
		return DoMath( i_dCtr, i_dVec, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Best Fit Cone Use 2017.1 Angles Method
	/// </summary>
	public virtual bool Use2017AnglesMethod
	{
		[return: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		get
		{
			return false;
		}	// end get
		[param: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		set
		{
		}	// end set
	}	// end property Use2017AnglesMethod

	/// <summary>
	/// Private implementation of dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		// A cone holds no state of its own to release, so only the base cleanup runs. It is kept
		// in a finally block to match the other shapes.
		if ( disposing )
		{
			// The empty try makes the base call run inside a finally block. Such a block is not
			// interrupted by a thread abort.
			try {}	// end try
			finally
			{
				base.Dispose( true );
			}	// end finally
			return;
		}	// end if

		base.Dispose( false );
	}	// end Dispose
}

internal partial class PCDMISBestfitCylinder : PCDMISBestfit, IBestfitCylinder
{
	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitCylinder( IMeasurementRoutine* i_PartProgram )
	: base( i_PartProgram )
	{
	}	// end constructor

	private
	void DestroyCylinder()
	{
	}	// end DestroyCylinder

	/// <summary>
	/// Best Fit Cylinder Measured Axis Vector
	/// </summary>
	public virtual Point3 MeasAxisVector
	{
		get
		{
			return gp_helper_point3( 1, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasAxisVector

	/// <summary>
	/// Best Fit Cylinder Theoretical Axis Vector
	/// </summary>
	public virtual Point3 TheoAxisVector
	{
		get
		{
			return gp_helper_point3( 1, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoAxisVector

	/// <summary>
	/// Best Fit Cylinder Measured Diameter
	/// </summary>
	public virtual double MeasDiameter
	{
		set
		{
		}	// end set
	}	// end property MeasDiameter

	/// <summary>
	/// Best Fit Cylinder Theoretical Diameter
	/// </summary>
	public virtual double TheoDiameter
	{
		set
		{
		}	// end set
	}	// end property TheoDiameter

	/// <summary>
	/// Best Fit Cylinder Clockwise Direction
	/// </summary>
	public virtual bool Clockwise
	{
		[return: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		get
		{
			return true;
		}	// end get
		[param: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		set
		{
		}	// end set
	}	// end property Clockwise

	/// <summary>
	/// Best Fit Cylinder Measured Length
	/// </summary>
	public virtual double MeasLength
	{
		set
		{
		}	// end set
	}	// end property MeasLength

	/// <summary>
	/// Best Fit Cylinder Theoretical Length
	/// </summary>
	public virtual double TheoLength
	{
		set
		{
		}	// end set
	}	// end property TheoLength

	/// <summary>
	/// Best Fit Cylinder Measured MidPoint
	/// </summary>
	public virtual Point3 MeasMidPoint
	{
		get
		{
			return gp_helper_point3( 8, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasMidPoint

	/// <summary>
	/// Best Fit Cylinder Theoretical MidPoint
	/// </summary>
	public virtual Point3 TheoMidPoint
	{
		get
		{
			return gp_helper_point3( 8, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoMidPoint

	/// <summary>
	/// Best Fit Cylinder Measured Start Point
	/// </summary>
	public virtual Point3 MeasStartPoint
	{
		get
		{
			return gp_helper_point3( 7, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasStartPoint

	/// <summary>
	/// Best Fit Cylinder Theoretical Start Point
	/// </summary>
	public virtual Point3 TheoStartPoint
	{
		get
		{
			return gp_helper_point3( 7, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoStartPoint

	/// <summary>
	/// Best Fit Cylinder Measured End Point
	/// </summary>
	public virtual Point3 MeasEndPoint
	{
		get
		{
			return gp_helper_point3( 9, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasEndPoint

	/// <summary>
	/// Best Fit Cylinder Theoretical End Point
	/// </summary>
	public virtual Point3 TheoEndPoint
	{
		get
		{
			return gp_helper_point3( 9, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoEndPoint

	/// <summary>
	/// Best Fit Cylinder Zero Angle Vector
	/// </summary>
	public virtual Point3 ZeroAngleVector
	{
		set
		{
		}	// end set
	}	// end property ZeroAngleVector

	/// <summary>
	/// Best Fit Cylinder Start Angle
	/// </summary>
	public virtual double StartAngle
	{
		get
		{
			return 0.0;
		}	// end get
		set
		{
		}	// end set
	}	// end property StartAngle

	/// <summary>
	/// Best Fit Cylinder End Angle
	/// </summary>
	public virtual double EndAngle
	{
		get
		{
			// Only the X component is used. The selector 16 returns the angle packed into a
			// Point3.
			var r = gp_helper_point3( 16, 2 ).X;
			// The object is kept alive until the unmanaged read has produced its value.
			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property EndAngle

	/// <summary>
	/// Best Fit Cylinder Use 2017.1 Angles Method
	/// </summary>
	public virtual bool Use2017AnglesMethod
	{
		[return: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		get
		{
			return false;
		}	// end get
		[param: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		set
		{
		}	// end set
	}	// end property Use2017AnglesMethod

	/// <summary>
	/// Best Fit Cylinder Number of Clouds
	/// </summary>
	public virtual int NumLevels
	{
		get
		{
			return 0;
		}	// end get
	}	// end property NumLevels

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		return DoMath( null, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		return DoMath( i_dCtr, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center and vector
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr, Point3 i_dVec )
	{
		return DoMath( i_dCtr, i_dVec, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Private implementation of Dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		if ( disposing )
		{
			try {}	// end try
			finally
			{
				base.Dispose( true );
			}	// end finally
			return;
		}	// end if

		base.Dispose( false );
	}	// end Dispose
}

internal partial class PCDMISBestfitEllipse : PCDMISBestfit, IBestfitEllipse
{
	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitEllipse( IMeasurementRoutine* i_PartProgram )
	: base( i_PartProgram )
	{
	}	// end constructor

	private
	void DestroyEllipse()
	{
	}	// end DestroyEllipse

	/// <summary>
	/// Best Fit Ellipse Measured Major Axis Vector
	/// </summary>
	public virtual Point3 MeasMajorAxisVector
	{
		get
		{
			return gp_helper_point3( 19, 3 );
		}	// end get
	}	// end property MeasMajorAxisVector

	/// <summary>
	/// Best Fit Ellipse Theoretical Major Axis Vector
	/// </summary>
	public virtual Point3 TheoMajorAxisVector
	{
		get
		{
			return gp_helper_point3( 19, 2 );
		}	// end get
	}	// end property TheoMajorAxisVector

	/// <summary>
	/// Best Fit Ellipse Clockwise
	/// </summary>
	public virtual bool Clockwise
	{
		[return: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		get
		{
			return false;
		}	// end get
	}	// end property Clockwise

	/// <summary>
	/// Best Fit Ellipse Measured Center Point
	/// </summary>
	public virtual Point3 MeasCentroid
	{
		get
		{
			return gp_helper_point3( 0, 3 );
		}	// end get
	}	// end property MeasCentroid

	/// <summary>
	/// Best Fit Ellipse Theoretical Center Point
	/// </summary>
	public virtual Point3 TheoCentroid
	{
		get
		{
			return gp_helper_point3( 0, 2 );
		}	// end get
	}	// end property TheoCentroid

	/// <summary>
	/// Best Fit Ellipse Measured Vector
	/// </summary>
	public virtual Point3 MeasVector
	{
		get
		{
			return gp_helper_point3( 1, 3 );
		}	// end get
	}	// end property MeasVector

	/// <summary>
	/// Best Fit Ellipse Theoretical Vector
	/// </summary>
	public virtual Point3 TheoVector
	{
		get
		{
			return gp_helper_point3( 1, 2 );
		}	// end get
	}	// end property TheoVector

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		return DoMath( null, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		return DoMath( i_dCtr, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center and vector
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr, Point3 i_dVec )
	{
		return DoMath( i_dCtr, i_dVec, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Private implementation of Dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		if ( disposing )
		{
			try {}	// end try
			finally
			{
				base.Dispose( true );
			}	// end finally
			return;
		}	// end if

		base.Dispose( false );
	}	// end Dispose
}

internal partial class PCDMISBestfitLine : PCDMISBestfit, IBestfitLine
{
	private
	void DestroyLine()
	{
		ReleaseLine();
	}	// end DestroyLine

	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitLine( IMeasurementRoutine* i_PartProgram )
	: base( i_PartProgram )
	{
	}	// end constructor

	/// <summary>
	/// Best Fit Line Measured MidPoint
	/// </summary>
	public virtual Point3 MeasMidPoint
	{
		get
		{
			// Line points are mapped back like circle centers, with translation applied. The
			// line's vectors, in contrast, use TreatAsVector.
			var r = gp_helper_point3( 8, 3 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
	}	// end property MeasMidPoint

	/// <summary>
	/// Best Fit Line Theoretical MidPoint
	/// </summary>
	public virtual Point3 TheoMidPoint
	{
		get
		{
			var r = gp_helper_point3( 8, 2 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoMidPoint

	/// <summary>
	/// Best Fit Line Measured Line Vector
	/// </summary>
	public virtual Point3 MeasLineVector
	{
		get
		{
			// The line direction shares selector 1 with the other shapes' axis vectors.
			var r = gp_helper_point3( 1, 3 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.TreatAsVector, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
	}	// end property MeasLineVector

	/// <summary>
	/// Best Fit Line Theoretical Line Vector
	/// </summary>
	public virtual Point3 TheoLineVector
	{
		get
		{
			var r = gp_helper_point3( 1, 2 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.TreatAsVector, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoLineVector

	/// <summary>
	/// Best Fit Line Measured Start Point
	/// </summary>
	public virtual Point3 MeasStartPoint
	{
		get
		{
			// Start, mid and end points use first arguments of 7, 8 and 9. These same values are
			// used by the cylinder getters.
			var r = gp_helper_point3( 7, 3 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
	}	// end property MeasStartPoint

	/// <summary>
	/// Best Fit Line Theoretical Start Point
	/// </summary>
	public virtual Point3 TheoStartPoint
	{
		get
		{
			var r = gp_helper_point3( 7, 2 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoStartPoint

	/// <summary>
	/// Best Fit Line Measured End Point
	/// </summary>
	public virtual Point3 MeasEndPoint
	{
		get
		{
			var r = gp_helper_point3( 9, 3 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
	}	// end property MeasEndPoint

	/// <summary>
	/// Best Fit Line Theoretical End Point
	/// </summary>
	public virtual Point3 TheoEndPoint
	{
		get
		{
			var r = gp_helper_point3( 9, 2 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.None, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoEndPoint

	/// <summary>
	/// Best Fit Line Surface Vector
	/// </summary>
	public virtual Point3 SurfaceVector
	{
		get
		{
			// This call passes a single argument, so it has no measured or theoretical selector,
			// unlike the paired getters.
			var r = gp_helper_point3( 19 );

			var transform = m_Transform;
			if ( transform != null )
			{
				r = transform.TransformPointBack( Transform.TransformOptions.TreatAsVector, r );
			}	// end if

			GC.KeepAlive( this );
			return r;
		}	// end get
		set
		{
		}	// end set
	}	// end property SurfaceVector

	/// <summary>
	/// Best Fit Line Edge Vector
	/// </summary>
	public virtual Point3 EdgeVector
	{
		get
		{
			return new Point3( 0.0, 0, 0.0 );
		}	// end get
	}	// end property EdgeVector

	/// <summary>
	/// Best Fit Line Theoretical Length
	/// </summary>
	public virtual double TheoLength
	{
		set
		{
		}	// end set
	}	// end property TheoLength

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		return DoMath( null, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		return DoMath( i_dCtr, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center and vector
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr, Point3 i_dVec )
	{
		return DoMath( i_dCtr, i_dVec, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Private implementation of Dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		// The line follows the same release order as the circle. The shape state is freed first
		// and the base cleanup is guaranteed in finally.
		if ( !disposing )
		{
			try
			{
				ReleaseLine();
			}	// end try
			finally
			{
				base.Dispose( false );
			}	// end finally
			return;
		}	// end if

		try
		{
			ReleaseLine();
		}	// end try
		finally
		{
			base.Dispose( true );
		}	// end finally
	}	// end Dispose
}

internal partial class PCDMISBestfitPlane : PCDMISBestfit, IBestfitPlane
{
	private
	void DestroyPlane()
	{
		ReleasePlane();
	}	// end DestroyPlane

	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitPlane( IMeasurementRoutine* i_PartProgram )
	: base( i_PartProgram )
	{
	}	// end constructor

	/// <summary>
	/// Best Fit Plane Measured Center
	/// </summary>
	public virtual Point3 MeasCentroid
	{
		get
		{
			return gp_helper_point3( 0, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasCentroid

	/// <summary>
	/// Best Fit Plane Theoretical Center
	/// </summary>
	public virtual Point3 TheoCentroid
	{
		get
		{
			return gp_helper_point3( 0, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoCentroid

	/// <summary>
	/// Best Fit Plane Measured Vector
	/// </summary>
	public virtual Point3 MeasVector
	{
		get
		{
			return gp_helper_point3( 1, 3 );
		}	// end get
		set
		{
		}	// end set
	}	// end property MeasVector

	/// <summary>
	/// Best Fit Plane Theoretical Vector
	/// </summary>
	public virtual Point3 TheoVector
	{
		get
		{
			return gp_helper_point3( 1, 2 );
		}	// end get
		set
		{
		}	// end set
	}	// end property TheoVector

	/// <summary>
	/// Best Fit Plane Math Type
	/// </summary>
	public virtual MATHTYPE BFType
	{
		get
		{
			// The math type is always reported as oneVector, whatever value was set.
			return MATHTYPE.oneVector;
		}	// end get
		set
		{
		}	// end set
	}	// end property BFType

	/// <summary>
	/// Best Fit Plane Circular
	/// </summary>
	public virtual bool IsCircularPlane
	{
		[return: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		get
		{
			return false;
		}	// end get
		[param: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		set
		{
		}	// end set
	}	// end property IsCircularPlane

	/// <summary>
	/// Best Fit Plane Center Selection Enabled
	/// </summary>
	public virtual bool IsCenterSelectionEnabled
	{
		[return: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		get
		{
			return false;
		}	// end get
		[param: System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )]
		set
		{
		}	// end set
	}	// end property IsCenterSelectionEnabled

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		return DoMath( null, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		return DoMath( i_dCtr, null, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit with center and vector
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <param name="i_dVec">The vector</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr, Point3 i_dVec )
	{
		return DoMath( i_dCtr, i_dVec, 0.0 );
	}	// end DoMath

	/// <summary>
	/// Private dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		// The plane releases its own state on both paths. Only the flag passed to the base
		// differs.
		if ( disposing )
		{
			try
			{
				ReleasePlane();
			}	// end try
			finally
			{
				base.Dispose( true );
			}	// end finally
			return;
		}	// end if

		// The finalizer path also frees the plane state. The shared best-fit is skipped by
		// base.Dispose(false).
		try
		{
			ReleasePlane();
		}	// end try
		finally
		{
			base.Dispose( false );
		}	// end finally
	}	// end Dispose
}

internal partial class PCDMISBestfitPolygon : PCDMISBestfit, IBestfitPolygon
{
	/// <summary>
	/// This stays 0 from construction onward, because nothing shown here assigns it again.
	/// </summary>
	private int m_nNumSides;
	
	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitPolygon( IMeasurementRoutine* i_PartProgram )
	: base( i_PartProgram )
	{
		// If construction fails before this flag is set, the base resources are released at once.
		// The caller never gets a reference it could dispose.
		var constructed = false;
		try
		{
			m_nNumSides = 0;
			constructed = true;
		}	// end try
		finally
		{
			// This is reached only when the assignment above threw. On normal construction the
			// object keeps its state.
			if ( !constructed )
			{
				base.Dispose( true );
			}	// end if
		}	// end finally
	}	// end constructor

	private
	void DestroyPolygon()
	{
	}	// end DestroyPolygon

	/// <summary>
	/// Best Fit Poly Zero Vector
	/// </summary>
	public virtual Point3 ZeroVector
	{
		get
		{
			return gp_helper_point3( 29 );
		}	// end get
	}	// end property ZeroVector

	/// <summary>
	/// Best Fit Poly Theoretical Center
	/// </summary>
	public virtual Point3 TheoCenter
	{
		get
		{
			return gp_helper_point3( 0, 2 );
		}	// end get
	}	// end property TheoCenter

	/// <summary>
	/// Best Fit Poly Theoretical Vector
	/// </summary>
	public virtual Point3 TheoVector
	{
		get
		{
			return gp_helper_point3( 1, 2 );
		}	// end get
	}	// end property TheoVector

	/// <summary>
	/// Best Fit Poly Measured Center
	/// </summary>
	public virtual Point3 MeasCenter
	{
		get
		{
			return gp_helper_point3( 0, 3 );
		}	// end get
	}	// end property MeasCenter

	/// <summary>
	/// Best Fit Poly Measured Vector
	/// </summary>
	public virtual Point3 MeasVector
	{
		get
		{
			return gp_helper_point3( 1, 3 );
		}	// end get
	}	// end property MeasVector

	/// <summary>
	/// Best Fit Poly Number of Sides
	/// </summary>
	public virtual int NumberOfSides
	{
		get
		{
			return m_nNumSides;
		}	// end get
	}	// end property NumberOfSides

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		// The polygon routes to the two-argument overload and never supplies a cutoff.
		return DoMath( i_dCtr, null );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		// The center and vector are both passed as null, so the two-argument overload must accept
		// a null center.
		return DoMath( null, null );
	}	// end DoMath

	/// <summary>
	/// Private implementation of Dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		if ( disposing )
		{
			try {}	// end try
			finally
			{
				base.Dispose( true );
			}	// end finally
			return;
		}	// end if

		base.Dispose( false );
	}	// end Dispose
}

internal partial class PCDMISBestfitSlot : PCDMISBestfit, IBestfitSlot
{
	/// <summary>
	/// Constructor
	/// </summary>
	/// <param name="i_PartProgram">The part program</param>
	public unsafe
	PCDMISBestfitSlot( IMeasurementRoutine* i_PartProgram )
	: base( i_PartProgram )
	{
	}	// end constructor

	private
	void DestroySlot()
	{
	}	// end DestroySlot

	/// <summary>
	/// Best Fit Slot Measured Length Axis Vector
	/// </summary>
	public virtual Point3 MeasLengthAxisVector
	{
		get
		{
			return gp_helper_point3( 19, 3 );
		}	// end get
	}	// end property MeasLengthAxisVector

	/// <summary>
	/// Best Fit Slot Theoretical Length Axis Vector
	/// </summary>
	public virtual Point3 TheoLengthAxisVector
	{
		get
		{
			return gp_helper_point3( 19, 2 );
		}	// end get
	}	// end property TheoLengthAxisVector

	/// <summary>
	/// Best Fit Slot Theoretical Center
	/// </summary>
	public virtual Point3 TheoCenter
	{
		get
		{
			return gp_helper_point3( 0, 2 );
		}	// end get
	}	// end property TheoCenter

	/// <summary>
	/// Best Fit Slot Theoretical Vector
	/// </summary>
	public virtual Point3 TheoVector
	{
		get
		{
			return gp_helper_point3( 1, 2 );
		}	// end get
	}	// end property TheoVector

	/// <summary>
	/// Best Fit Slot Measured Center
	/// </summary>
	public virtual Point3 MeasCenter
	{
		get
		{
			return gp_helper_point3( 0, 3 );
		}	// end get
	}	// end property MeasCenter

	/// <summary>
	/// Best Fit Slot Measured Vector
	/// </summary>
	public virtual Point3 MeasVector
	{
		get
		{
			return gp_helper_point3( 1, 3 );
		}	// end get
	}	// end property MeasVector

	/// <summary>
	/// Calculate best fit with center
	/// </summary>
	/// <param name="i_dCtr">The center</param>
	/// <returns>0 on success</returns>
	public override int DoMath( Point3 i_dCtr )
	{
		return DoMath( i_dCtr, null );
	}	// end DoMath

	/// <summary>
	/// Calculate best fit
	/// </summary>
	/// <returns>0 on success</returns>
	public override int DoMath()
	{
		return DoMath( null, null );
	}	// end DoMath

	/// <summary>
	/// Private implementation of Dispose
	/// </summary>
	/// <param name="disposing">flag to dispose managed objects</param>
	[System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
	protected override void Dispose( [System.Runtime.InteropServices.MarshalAs( System.Runtime.InteropServices.UnmanagedType.U1 )] bool disposing )
	{
		if ( disposing )
		{
			try {}	// end try
			finally
			{
				base.Dispose( true );
			}	// end finally
			return;
		}	// end if

		base.Dispose( false );
	}	// end Dispose
}
