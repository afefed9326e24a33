/*
 * Wraps a move-clearance-plane command as IMoveClearancePlane and adds no properties of its own,
 * so all behaviour comes from the base command.
 */
using CytaVik.Toolkit.Command;
using System.Runtime.ExceptionServices;
using System.Runtime.InteropServices;
using Garrolor.PCDMIS;
using CytaVik.Toolkit;

class LegacyMoveClearancePlane : LegacyCommand,IMoveClearancePlane
{
   
    public unsafe LegacyMoveClearancePlane(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr):base(i_PCDMISCommand,i_CmdMgr){}
    /// <summary>
    /// The try/finally makes base.Dispose run with the same flag in both branches.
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
