/*
 * Adds the disposal pattern to a fixture data object that holds an unmanaged read/write data file
 * pointer. Dispose runs Destroy and then suppresses finalization.
 */
using MetrologyClient;
using System;
using System.Runtime.InteropServices;

using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Features.Auxiliary;
using CytaVik.Toolkit.Fixturing;

namespace PCDToolkitWrapper
{
    partial class PCDMISFixtureData : IFixtureData, IDisposable
    {
        unsafe private IReadWriteDatFile* datFile;

        //---------------------------------------------------------------------

        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            // Destroy runs only when disposing is true, which is how the public Dispose calls it.
            if (disposing)
            {
                Destroy();
            }
        }

        //---------------------------------------------------------------------

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            // GC.KeepAlive keeps this object reachable until the disposal calls have finished.
            GC.KeepAlive(this);
        }
    }
}
