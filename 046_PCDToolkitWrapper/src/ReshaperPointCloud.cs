/*
 * Wraps a native point cloud pointer and a sub-cloud flag behind the managed point-cloud
 * interface, and hands out the raw pointer through getCloud. Both the managed dispose path and the
 * unmanaged one reach FinalizeNative, the managed one by way of DestroyManaged.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.MathTools.Reshaper;

internal partial class ReshaperPointCloud : IPointCloud, IDisposable
{
	public unsafe ReshaperPointCloud(Pointcloud3DRSDK* pointCloud, [MarshalAs(UnmanagedType.U1)] bool isSubCloud)
	{
		this.PointCloud = pointCloud;
		this.IsSubCloud = isSubCloud;
	}

	private void DestroyManaged()
	{
		this.FinalizeNative();
	}

	public unsafe Pointcloud3DRSDK* getCloud()
	{
		return this.PointCloud;
	}

	[HandleProcessCorruptedStateExceptions]
	protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
	{
		if (!disposing)
		{
			this.FinalizeNative();
			return;
		}
		this.DestroyManaged();
	}

	public void Dispose()
	{
		this.Dispose(true);
		// Tells the runtime not to finalize this object after the explicit release.
		GC.SuppressFinalize(this);
		GC.KeepAlive(this);
	}

	private bool IsSubCloud;

	private unsafe Pointcloud3DRSDK* PointCloud;
}
