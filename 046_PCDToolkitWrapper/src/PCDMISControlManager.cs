/*
 * Provides the PCDMIS control manager on top of BaseControlManager. Disposing clears the routine
 * pointer field, and the host-window methods do nothing, with ShowHostWindow returning null.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Windows.Interop;
using Garrolor.PCDMIS;
using CytaVik.Toolkit.Control;
using CytaVik.PCDMIS;
using CytaVik.Toolkit;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

internal class PCDMISControlManager : BaseControlManager, IPCDMISControlManager, IDisposable
{
    unsafe private IMeasurementRoutine *m_pPartProgram;

    unsafe public
    PCDMISControlManager(IMeasurementRoutine *i_PartProgram)
    : base()
    {
    }

    unsafe private void ReleasePartProgram()
    {
        this.m_pPartProgram = null;
    }

    public virtual IPCDMISControlHostWindow ShowHostWindow(string i_ControlName)
    {
        // Callers get null for every control name, so they must check the result before using it.
        return (IPCDMISControlHostWindow) null;
    }

    public virtual void HideHostWindow(string i_ControlName)
    {
    }

    /// <summary>
    /// Only the disposing path clears m_pPartProgram; passing false leaves the field as it is.
    /// </summary>
    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            {
                this.ReleasePartProgram();
            }
        }
    }

    public sealed override void Dispose()
    {
        this.Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }
};
