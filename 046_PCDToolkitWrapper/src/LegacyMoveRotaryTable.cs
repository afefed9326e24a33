/*
 * Wraps a rotary-table move command as IMoveRotaryTable. The only property it exposes is the
 * reference feature id, stored under the Feature1 key of the base store.
 */
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command.CommandData;
using Microsoft.Win32;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;

class LegacyMoveRotaryTable : LegacyCommand, IMoveRotaryTable
{

    public unsafe LegacyMoveRotaryTable(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr):base(i_PCDMISCommand,i_CmdMgr){}

    /// <summary>
    /// The (string) cast throws InvalidCastException for a non-string value, while a null from Get
    /// is returned as null.
    /// </summary>
    public virtual string ReferenceFeatureId
    {
        get { return ((string)this.Get("Feature1")); }
        set { this.Set("Feature1", value); }
    }

    /// <summary>
    /// base.Dispose runs with the given flag whichever branch is taken.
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
        {
            base.Dispose( disposing);
        }
    }
}
