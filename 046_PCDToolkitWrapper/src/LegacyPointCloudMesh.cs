/*
 * Wraps a point-cloud mesh command as IPointCloudMesh. The constructor hands the native command
 * and manager to the base, and disposal is left to it as well.
 */
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Features;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;

class LegacyPointCloudMesh : LegacyCommand, IPointCloudMesh
{
    public unsafe LegacyPointCloudMesh(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr) : base(i_PCDMISCommand, i_CmdMgr) { }
    /// <summary>
    /// The finally block ensures base.Dispose runs with the same flag.
    /// </summary>
    [HandleProcessCorruptedStateExceptions]
    protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            try
            {
            }
            finally
            {
                base.Dispose(disposing);
            }
        }
        else
            base.Dispose(disposing);
    }
}
