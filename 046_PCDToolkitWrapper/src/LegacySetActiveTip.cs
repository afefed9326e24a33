/*
 * Wraps a set-active-tip command as ISetActiveTipCommand. The tip is stored under the Tip key of
 * the base store, and both the static and the instance members report one fixed creation GUID.
 */
using System;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Sensors;
using CytaVik.Toolkit;
using Garrolor.PCDMIS;
using DataModel;
using Device;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
using CytaVik.Toolkit.Command.CommandData;

class LegacySetActiveTip : LegacyCommand, ISetActiveTipCommand
{
    protected unsafe DataModel.ILoadProbes* baseCommand;
    public static Guid StaticCreationGUID
    {
        get
        {
            Guid guid = new Guid("9AE9C277-6283-4B53-BA8E-67309ED8F052");
            
            return (guid);
        }
    }
    
    public unsafe LegacySetActiveTip(DataModel.ICommand* PCDMISCommand, ICommandManager cmdMgr) : base(PCDMISCommand, cmdMgr)
    {

    }
   
    /// <summary>
    /// The getter casts to ITipData, so a value of another type under Tip throws
    /// InvalidCastException, while null passes through unchanged.
    /// </summary>
    public virtual ITipData Tip
    {
        get
        {
            return ((ITipData)Get("Tip"));
        }
        set
        {
            Set("Tip", value);
        }
    }


    public override Guid CreationGUID
    {
        get
        {
            // Uses the same literal as StaticCreationGUID, and KeepAlive holds the wrapper
            // reachable until the value is returned.
            Guid guid = new Guid("9AE9C277-6283-4B53-BA8E-67309ED8F052");
            GC.KeepAlive(this);
            return (guid);
        }
    }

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
