/*
 * Answers CAD queries for a measurement routine. The CADSliceAll, polyline and selected-slice
 * overloads fill in default arguments and forward to fuller versions. The Find methods pass each
 * shape lookup to a Module1 function and return its result unchanged. HasCAD combines the surface
 * and wireframe checks, and FilterCallback rejects any CAD handle recorded in m_CADIDs. The
 * constructor sets the shared state: the routine pointer, an empty ID list and a selection number
 * of -1.
 */
using Garrolor.PCDMIS;
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Windows;
using System.Windows.Forms;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Cad;
using CytaVik.Toolkit.MathTools;

internal partial class PCDMISCADManager : BaseCADManager
{
	/// <summary>
	/// Pointer to the measurement routine, stored exactly as passed to the constructor.
	/// </summary>
	private unsafe IMeasurementRoutine* m_pPartProgram;

	/// <summary>
	/// Handles that FilterCallback rejects; the list starts empty, so until entries are added every
	/// handle passes.
	/// </summary>
	private List<ulong> m_CADIDs;

	private CADCollisionCallback m_CollisionCallback;

	private double m_StartArcLength;

	private double m_ArcLength;

	private bool m_ForwardDirection;

	private uint m_GraphElem;

	private int m_SelectionNum;

	/// <summary>
	/// Each shorter CADSliceAll supplies one more default and forwards. A four-argument call
	/// arrives here with projectPoints and sortPolylines true, cutoffDistance 0.0 and
	/// tessellationFactor 0.0, and this overload adds 0.0 as the final argument.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool CADSliceAll(Point3 in_PlaneAnchor, Point3 in_PlaneVector, ref List<Point3> out_Points, ref List<Point3> out_Vectors, ref List<ICADObject> o_CADObjects, [MarshalAs(UnmanagedType.U1)] bool projectPoints, [MarshalAs(UnmanagedType.U1)] bool sortPolylines, double cutoffDistance, double tessellationFactor)
	{
		return CADSliceAll(in_PlaneAnchor, in_PlaneVector, ref out_Points, ref out_Vectors, ref o_CADObjects, projectPoints, sortPolylines, cutoffDistance, tessellationFactor, 0.0);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool CADSliceAll(Point3 in_PlaneAnchor, Point3 in_PlaneVector, ref List<Point3> out_Points, ref List<Point3> out_Vectors, ref List<ICADObject> o_CADObjects, [MarshalAs(UnmanagedType.U1)] bool projectPoints, [MarshalAs(UnmanagedType.U1)] bool sortPolylines, double cutoffDistance)
	{
		return CADSliceAll(in_PlaneAnchor, in_PlaneVector, ref out_Points, ref out_Vectors, ref o_CADObjects, projectPoints, sortPolylines, cutoffDistance, 0.0);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool CADSliceAll(Point3 in_PlaneAnchor, Point3 in_PlaneVector, ref List<Point3> out_Points, ref List<Point3> out_Vectors, ref List<ICADObject> o_CADObjects)
	{
		return CADSliceAll(in_PlaneAnchor, in_PlaneVector, ref out_Points, ref out_Vectors, ref o_CADObjects, projectPoints: true, sortPolylines: true, 0.0);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool CADSliceAll(Point3 in_PlaneAnchor, Point3 in_PlaneVector, ref List<Point3> out_Points, ref List<Point3> out_Vectors)
	{
		// A fresh list is passed by ref and dropped after the call, so callers of this overload
		// never receive the sliced CAD objects.
		List<ICADObject> o_CADObjects = null;
		o_CADObjects = new List<ICADObject>();
		return CADSliceAll(in_PlaneAnchor, in_PlaneVector, ref out_Points, ref out_Vectors, ref o_CADObjects);
	}

	public unsafe PCDMISCADManager(IMeasurementRoutine* i_PartProg)
	{
		m_pPartProgram = i_PartProg;
		m_CADIDs = new List<ulong>();
		m_SelectionNum = -1;
	}

	/// <summary>
	/// Returns false only when there are neither surfaces nor wireframe; either one is enough for
	/// true.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool HasCAD()
	{
		if (!HasSurfaces() && !HasWireframe())
		{
			return false;
		}
		return true;
	}

	/// <summary>
	/// Default slice over all CAD: 0.0 for every numeric setting, polylines sorted, direction not
	/// searched.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool CADSliceAllPolyLine(Point3 i_PlaneAnchor, Point3 i_PlaneVector, out ICADPolyLineOnSurface o_PolyLine)
	{
		return CADSliceAllPolyLine(i_PlaneAnchor, i_PlaneVector, out o_PolyLine, 0.0, i_SortPolylines: true, i_FindDirection: false, 0.0, 0.0);
	}

	/// <summary>
	/// Same defaults for a slice limited to the given objects: 0.0 numerics, no direction search,
	/// sorted polylines.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool CADSliceSelected(List<ICADObject> i_CADObjects, Point3 i_PlaneAnchor, Point3 i_PlaneVector, out List<ICADPolyLineOnSurface> o_PolyLines)
	{
		return CADSliceSelected(i_CADObjects, i_PlaneAnchor, i_PlaneVector, out o_PolyLines, 0.0, i_FindDirection: false, i_SortPolylines: true, 0.0);
	}

	/// <summary>
	/// Clears only the sphere graph elements, through RemoveSphereGraphElems.
	/// </summary>
	public override unsafe void RemoveCADGraphElements()
	{
		RemoveSphereGraphElems();
	}

	/// <summary>
	/// Passes the arguments straight to Module1.FindCircle, which fills the ref parameters; its
	/// result comes back unchanged, and KeepAlive holds this manager until the call returns.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindCircle(Point3 in_Point, Point3 in_Vector, ref ICADCircle io_Circle, ref ICADPlane io_Plane, ref bool isInner)
	{
		bool result = Module1.FindCircle(in_Point, in_Vector, ref io_Circle, ref io_Plane, ref isInner);
		GC.KeepAlive(this);
		return result;
	}

	/// <summary>
	/// For callers that don't need the inner flag: a local isInner starting at false receives it
	/// and is then discarded.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindCircle(Point3 in_Point, Point3 in_Vector, ref ICADCircle io_Circle, ref ICADPlane io_Plane)
	{
		bool isInner = false;
		bool result = Module1.FindCircle(in_Point, in_Vector, ref io_Circle, ref io_Plane, ref isInner);
		GC.KeepAlive(this);
		return result;
	}

	/// <summary>
	/// The cylinder, cone, sphere, slot and polygon lookups follow the FindCircle pattern, each
	/// calling its own Module1 function.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindCylinder(Point3 in_Point, Point3 in_Vector, ref ICADCylinder io_Cyl, ref ICADPlane io_Plane)
	{
		bool result = Module1.FindCylinder(in_Point, in_Vector, ref io_Cyl, ref io_Plane);
		GC.KeepAlive(this);
		return result;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindCone(Point3 in_Point, Point3 in_Vector, ref ICADCone io_Cone, ref ICADPlane io_Plane)
	{
		bool result = Module1.FindCone(in_Point, in_Vector, ref io_Cone, ref io_Plane);
		GC.KeepAlive(this);
		return result;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindSphere(Point3 in_Point, Point3 in_Vector, ref ICADSphere io_Sphere, ref ICADPlane io_Plane)
	{
		bool result = Module1.FindSphere(in_Point, in_Vector, ref io_Sphere, ref io_Plane);
		GC.KeepAlive(this);
		return result;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindRoundSlot(Point3 in_Point, Point3 in_Vector, ref ICADRoundSlot io_RoundSlot, ref ICADPlane io_Plane)
	{
		bool result = Module1.FindRoundSlot(in_Point, in_Vector, ref io_RoundSlot, ref io_Plane);
		GC.KeepAlive(this);
		return result;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindSquareSlot(Point3 in_Point, Point3 in_Vector, ref ICADSquareSlot io_RoundSlot, ref ICADPlane io_Plane)
	{
		bool result = Module1.FindSquareSlot(in_Point, in_Vector, ref io_RoundSlot, ref io_Plane);
		GC.KeepAlive(this);
		return result;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	public override unsafe bool FindPolygon(Point3 in_Point, Point3 in_Vector, ref ICADPolygon io_Polygon, ref ICADPlane io_Plane)
	{
		bool result = Module1.FindPolygon(in_Point, in_Vector, ref io_Polygon, ref io_Plane);
		GC.KeepAlive(this);
		return result;
	}

	/// <summary>
	/// Holds the collision callback as given; neither accessor checks or changes the value.
	/// </summary>
	public virtual CADCollisionCallback CollisionCallback
	{
		get
		{
			return m_CollisionCallback;
		}
		set
		{
			m_CollisionCallback = value;
		}
	}

	/// <summary>
	/// Scans m_CADIDs in order and returns false when the handle is listed, true otherwise. For
	/// example, with IDs {5, 9}, handle 9 gives false and 7 gives true.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	public virtual bool FilterCallback(ulong hCadObj)
	{
		foreach (ulong mCADID in m_CADIDs)
		{
			if (mCADID == hCadObj)
			{
				GC.KeepAlive(this);
				return false;
			}
		}
		return true;
	}
}
