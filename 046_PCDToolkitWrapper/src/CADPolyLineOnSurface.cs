/*
 * Wraps a native ICadPolylineOnSurface pointer behind the toolkit polyline interface, and
 * Dispose() releases it through ReleasePolyline before suppressing finalization.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using MetrologyClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

internal partial class CADPolyLineOnSurface : CytaVik.Toolkit.Cad.ICADPolyLineOnSurface, IDisposable
{
    unsafe private ICadPolylineOnSurface* m_pPolyline;

    /// <summary>
    /// Only the disposing path releases the polyline; a call with false does nothing.
    /// </summary>
    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            {
                this.ReleasePolyline();
            }
        }
    }

    public void Dispose()
    {
        this.Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }
};
