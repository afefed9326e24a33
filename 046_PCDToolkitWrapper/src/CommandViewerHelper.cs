/*
 * Keeps raw pointers to a measurement routine and a current command. The constructor stores the
 * routine pointer and starts with no current command. Disposing sets both pointers back to null
 * and releases nothing they point to.
 */
using Garrolor.PCDMIS;
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using CytaVik.PCDMIS;

internal class CommandViewerHelper : IPCDMISCommandViewerHelper, IDisposable
{
    private unsafe IMeasurementRoutine* m_pPartProgram;
    private unsafe DataModel.ICommand* m_CurrentCommand;

    public unsafe CommandViewerHelper(IMeasurementRoutine* i_PartProgram)
    {
        this.m_pPartProgram = i_PartProgram;
        // Starts null, so no command is current until one is assigned elsewhere.
        this.m_CurrentCommand = null;
    }

    private unsafe void Cleanup()
    {
        this.m_pPartProgram = null;
        this.m_CurrentCommand = null;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    protected virtual unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            this.m_pPartProgram = null;
            this.m_CurrentCommand = null;
        }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void Dispose()
    {
        this.Dispose(true);
        GC.SuppressFinalize(this);
        // KeepAlive keeps this object reachable until the dispose calls above have finished.
        GC.KeepAlive(this);
    }
}
