/*
 * Resource manager with the standard dispose pattern but nothing to release; Dispose runs the
 * managed path and suppresses finalization, and the unmanaged path does nothing.
 */
using System;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Resource;

internal class PCDMISResourceManager : BaseResourceManager, IDisposable
{
	public PCDMISResourceManager()
	{
	}

	private void DisposeManaged()
	{
	}

	protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
	{
		if (!disposing)
		{
			return;
		}
		this.DisposeManaged();
	}

	public sealed override void Dispose()
	{
		this.Dispose(true);
		GC.SuppressFinalize(this);
		GC.KeepAlive(this);
	}
}
