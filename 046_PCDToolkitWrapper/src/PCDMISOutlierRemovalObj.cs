/*
 * Removes outlier contact points from a circular or line fit and keeps the resulting statistics
 * and fitted center. RemoveOutliers builds a working OutlierData from the stored center, vector,
 * diameter and last statistics. It moves the points into a work plane when the filter is Gauss,
 * cylindrical, uniform or triangle, then picks a circular or line least-squares removal by filter
 * kind. Afterwards it records how many points were dropped and writes back the deviations and the
 * center, mapped back to part coordinates. The outlier flag list is shared with OutlierIndex and
 * refilled on each call.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;

internal class PCDMISOutlierRemovalObj : IOutlierRemoval
{
	private unsafe OutlierData PrepareOutlierData(IFilter i_Filter)
	{
		OutlierData outlierData = new OutlierData();
		outlierData.xyzs = new List<Point3>();
		outlierData.ijks = new List<Point3>();
		outlierData.tipRads = new List<double>();
		outlierData.center = this.InitialCenter;
		outlierData.vector = this.InitialVector;
		// The fit works on a radius, so a diameter of 12 starts it at 6.
		outlierData.radius = this.m_dDiameter * 0.5;
		outlierData.maxDev = this.m_dMaxDev;
		outlierData.minDev = this.m_dMinDev;
		outlierData.stdDev = this.m_dStdDev;
		outlierData.numValidInputs = i_Filter.InputPoints.Count;
		outlierData.compRefVector = null;
		// The same list object backs OutlierIndex, so clearing it here resets what callers see;
		// the removal then writes its flags into this list.
		List<bool> list = this.m_bOutlierIndex;
		outlierData.outlierIndices = list;
		list.Clear();
		// For any other filter kind the point lists stay empty and numValidInputs keeps the full
		// input count.
		if (this.IsTransformableFilter(i_Filter))
		{
			this.ApplyFilterTransform(i_Filter, outlierData);
		}
		return outlierData;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	private unsafe bool IsTransformableFilter(IFilter i_Filter)
	{
		bool result;
		if (!(i_Filter is IFilterGauss))
		{
			if (!(i_Filter is IFilterCylindrical))
			{
				if (!(i_Filter is IFilterUniform))
				{
					result = (i_Filter is IFilterTriangle);
				}
				else
				{
					result = true;
				}
			}
			else
			{
				result = true;
			}
		}
		else
		{
			result = true;
		}
		GC.KeepAlive(this);
		return result;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	private unsafe bool IsPolarGaussFilter(IFilter i_Filter)
	{
		bool result = false;
		// A Gauss filter counts as polar only when PolarFilter is set; a cylindrical filter always
		// counts.
		if (i_Filter is IFilterGauss && ((IFilterGauss)i_Filter).PolarFilter)
		{
			result = true;
		}
		else
		{
			result = (result || i_Filter is IFilterCylindrical);
		}
		GC.KeepAlive(this);
		return result;
	}

	private unsafe void ApplyFilterTransform(IFilter filter, OutlierData outlierData)
	{
		// Work-plane transform built from the initial vector and center; in that frame the feature
		// sits at the origin along Z, which is why the center and vector are reset below.
		ITransform transform = new Transform(this.InitialVector, this.InitialCenter, Transform.WorkPlanes.WORKPLANE_XY);
		outlierData.center = new Point3();
		outlierData.vector = new Point3(0.0, 0.0, 1.0);
		using (List<IPoint>.Enumerator enumerator = filter.InputPoints.GetEnumerator())
		{
			while (enumerator.MoveNext())
			{
				// Each input point must be a contact point, or this cast throws.
				IContactPoint contactPoint = (IContactPoint)enumerator.Current;
				outlierData.xyzs.Add(transform.TransformPointForward(Transform.TransformOptions.IS_POINT, contactPoint.MeasBallCenter));
				outlierData.ijks.Add(transform.TransformPointForward(Transform.TransformOptions.IS_VECTOR, contactPoint.MeasVector));
				outlierData.tipRads.Add(contactPoint.ProbeRadius);
				// One false flag per point keeps the flag list index-aligned with xyzs, ijks and
				// tipRads.
				outlierData.outlierIndices.Add(false);
			}
		}
		Point3 compRefVector;
		// The first transformed vector becomes the line fit's reference direction; with no points
		// a default Point3 is used.
		if (outlierData.ijks.Count > 0)
		{
			compRefVector = outlierData.ijks[0];
		}
		else
		{
			compRefVector = new Point3();
		}
		outlierData.compRefVector = compRefVector;
		GC.KeepAlive(this);
	}

	private unsafe int ApplyPolarRemoval(OutlierData outlierData)
	{
		// Circular fit in the work plane, with no vectors passed; the valid count, flags, center,
		// radius and statistics come back through ref parameters.
		int result = this.mathToolsManager.LeastSquareRemoveCircularOutliers(outlierData.xyzs, null, outlierData.tipRads, ref outlierData.numValidInputs, ref outlierData.outlierIndices, ref outlierData.center, ref outlierData.radius, this.m_dStdDevOutlierMultiple, ref outlierData.maxDev, ref outlierData.minDev, ref outlierData.stdDev);
		GC.KeepAlive(this);
		return result;
	}

	private unsafe int ApplyLinearRemoval(OutlierData outlierData)
	{
		// Line fit using the vectors and the reference direction; center and vector go in by
		// value, so only the radius, flags, count and statistics come back.
		int result = this.mathToolsManager.LeastSquareRemoveLineOutliers(outlierData.xyzs, outlierData.ijks, outlierData.tipRads, ref outlierData.numValidInputs, outlierData.compRefVector, ref outlierData.outlierIndices, outlierData.center, outlierData.vector, ref outlierData.radius, this.m_dStdDevOutlierMultiple, ref outlierData.maxDev, ref outlierData.minDev, ref outlierData.stdDev);
		GC.KeepAlive(this);
		return result;
	}

	private unsafe int ApplyLinearRemovalWithoutCompVector(OutlierData outlierData)
	{
		// Same as the uniform and triangle branch of RemoveOutliers, which fits without a
		// reference direction.
		outlierData.compRefVector = null;
		return this.ApplyLinearRemoval(outlierData);
	}

	private unsafe void FinalizeOutlierData(OutlierData outlierData)
	{
		this.m_dMaxDev = outlierData.maxDev;
		this.m_dMinDev = outlierData.minDev;
		this.m_dStdDev = outlierData.stdDev;
		// Built from InitialVector and InitialCenter before InitialCenter changes, so it is the
		// same frame ApplyFilterTransform used.
		ITransform transform = new Transform(this.InitialVector, this.InitialCenter, Transform.WorkPlanes.WORKPLANE_XY);
		// Maps the fitted center from work-plane coordinates back to part coordinates.
		this.InitialCenter = transform.TransformPointBack(Transform.TransformOptions.IS_POINT, outlierData.center);
		GC.KeepAlive(this);
	}

	public unsafe PCDMISOutlierRemovalObj(Point3 i_Center, Point3 i_Vector, double i_dDiameter, double i_dStdDevOutlierMultiple, SerializableList<IPoint> i_InputPoints, IPCDMISMathToolsManager mathToolsManager)
	{
		this.m_Center = i_Center;
		this.m_Vector = i_Vector;
		this.m_dDiameter = i_dDiameter;
		this.m_dStdDevOutlierMultiple = i_dStdDevOutlierMultiple;
		this.m_dMaxDev = 0.0;
		this.m_dMinDev = 0.0;
		this.m_dStdDev = 0.0;
		this.m_nNumberOutliersRemoved = 0;
		this.m_bOutlierIndex = new List<bool>();
		this.m_InputPoints = new SerializableList<IPoint>();
		this.m_FilterPoints = new SerializableList<IPoint>();
		// Every removal call goes through this manager; RemoveOutliers does not use its own
		// manager argument.
		this.mathToolsManager = mathToolsManager;
	}

	public void PrepareForDeletion()
	{
	}

	public virtual Point3 InitialCenter
	{
		get
		{
			return this.m_Center;
		}
		set
		{
			this.m_Center = value;
		}
	}

	public virtual Point3 InitialVector
	{
		get
		{
			return this.m_Vector;
		}
		set
		{
			this.m_Vector = value;
		}
	}

	public virtual List<bool> OutlierIndex
	{
		get
		{
			return this.m_bOutlierIndex;
		}
	}

	public virtual double InitialDiameter
	{
		get
		{
			return this.m_dDiameter;
		}
		set
		{
			this.m_dDiameter = value;
		}
	}

	public virtual double StdDevOutlierMultiple
	{
		get
		{
			return this.m_dStdDevOutlierMultiple;
		}
		set
		{
			this.m_dStdDevOutlierMultiple = value;
		}
	}

	public virtual double MaximumDeviation
	{
		get
		{
			return this.m_dMaxDev;
		}
	}

	public virtual double MinimumDeviation
	{
		get
		{
			return this.m_dMinDev;
		}
	}

	public virtual double StandardDeviation
	{
		get
		{
			return this.m_dStdDev;
		}
	}

	public virtual int NumberOutliersRemoved
	{
		get
		{
			return this.m_nNumberOutliersRemoved;
		}
	}

	public virtual SerializableList<IPoint> InputPoints
	{
		get
		{
			return this.m_InputPoints;
		}
	}

	public virtual SerializableList<IPoint> FilterPoints
	{
		get
		{
			return this.m_FilterPoints;
		}
	}

	public virtual unsafe int RemoveOutliers(IFilter i_Filter, IMathToolsManager i_MathToolsManager)
	{
		int result = 0;
		// Saved so it can be put back when no work-plane transform was applied.
		Point3 initialCenter = this.InitialCenter;
		OutlierData outlierData = this.PrepareOutlierData(i_Filter);
		// Order matters: polar Gauss and cylindrical filters take the circular fit before the
		// plain Gauss check catches the remaining Gauss filters.
		if (this.IsPolarGaussFilter(i_Filter))
		{
			result = this.ApplyPolarRemoval(outlierData);
		}
		else if (i_Filter is IFilterGauss)
		{
			result = this.ApplyLinearRemoval(outlierData);
		}
		else if (i_Filter is IFilterUniform || i_Filter is IFilterTriangle)
		{
			outlierData.compRefVector = null;
			result = this.ApplyLinearRemoval(outlierData);
		}
		// Points dropped by the fit: with 20 inputs and 17 left valid, 3 are recorded; when no
		// branch ran, the count is 0.
		this.m_nNumberOutliersRemoved = i_Filter.InputPoints.Count - outlierData.numValidInputs;
		this.FinalizeOutlierData(outlierData);
		// FinalizeOutlierData maps the center as if it were in work-plane coordinates, which it is
		// not when no transform ran, so the saved center is put back.
		if (!this.IsTransformableFilter(i_Filter))
		{
			this.InitialCenter = initialCenter;
		}
		return result;
	}

	private Point3 m_Center;

	private Point3 m_Vector;

	private List<bool> m_bOutlierIndex;

	private double m_dDiameter;

	private double m_dStdDevOutlierMultiple;

	private double m_dMaxDev;

	private double m_dMinDev;

	private double m_dStdDev;

	private int m_nNumberOutliersRemoved;

	private SerializableList<IPoint> m_InputPoints;

	private SerializableList<IPoint> m_FilterPoints;

	private IPCDMISMathToolsManager mathToolsManager;
}
