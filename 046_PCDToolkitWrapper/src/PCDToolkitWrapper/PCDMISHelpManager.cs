/*
 * Provides help-manager behaviour for the toolkit through the inherited base class. The
 * constructor and Destroy have empty bodies, so disposal only runs the standard pattern:
 * Dispose(true), then finalization suppression.
 */
using System;
using System.Runtime.InteropServices;

using CytaVik.PCDMIS.Help;
using CytaVik.Toolkit.Help;

namespace PCDToolkitWrapper
{
    class PCDMISHelpManager : BaseHelpManager, IPCDMISHelpManager, IDisposable
    {
        //---------------------------------------------------------------------

        private void Destroy()
        {
        }

        //---------------------------------------------------------------------

        public PCDMISHelpManager()
        {
        }

        //---------------------------------------------------------------------

        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            // Destroy is reached only on explicit disposal and does nothing.
            if (disposing)
            {
                Destroy();
            }
        }

        //---------------------------------------------------------------------

        public sealed override void Dispose()
        {
            // Sealed, so cleanup can be extended only by overriding Dispose(bool).
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
