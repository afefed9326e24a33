/*
 * Presents a high-point command as a toolkit IPoint. Each centroid and vector property maps to a
 * string key that is read and written through the inherited Get and Set. The vectors use matching
 * Theo and Meas keys, while the theoretical centroid is stored under TheoStartPoint. CreateEmpty
 * builds a new point from the toolkit factory rather than from this command.
 */
using System;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Features;
using Garrolor.PCDMIS;
using DataModel;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
using System.Resources;
using System.Windows.Forms;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo;
using PCDLib;


class LegacyHighPoint : LegacyFeature, CytaVik.Toolkit.Features.IPoint
{
    public unsafe LegacyHighPoint(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr)
        : base(i_PCDMISCommand, i_CmdMgr) { }
    public override Point3 TheoCentroid
    {
        // The cast throws InvalidCastException if the object stored under TheoStartPoint is some
        // other type.
        get { return ((Point3)this.Get("TheoStartPoint")); }
        set { this.Set("TheoStartPoint", value); }
    }


    public override Point3 MeasCentroid
    {
        get { return ((Point3)this.Get("MeasCenter")); }
        set { this.Set("MeasMidPoint", value); }
    }

    public override Point3 TheoVector
    {
        get { return ((Point3)Get("TheoVector")); }
        set { this.Set("TheoVector", value); }
    }
    public override Point3 MeasVector
    {
        get { return (Point3)Get("MeasVector"); }
        set { this.Set("MeasVector", value); }
    }


    /// <summary>
    /// Quality and Tag keep no state: every read returns 0 and every assignment is discarded.
    /// </summary>
    public virtual byte Quality
    {
        get
        {
            return 0;
        }
        set
        {

        }
    }
    public virtual byte Tag
    {
        get
        {
            return 0;
        }
        set
        {

        }

    }

    public virtual CytaVik.Toolkit.Features.IPoint CreateEmpty()
    {
        CytaVik.Toolkit.Features.IPoint localIPoint = ToolkitFactory.GetInstance().CreateIPoint();
        // Keeps this wrapper reachable until the factory call has returned, so it cannot be
        // finalized partway through the method.
        GC.KeepAlive(this);
        return localIPoint;
    }

    /// <summary>
    /// The try/finally makes base.Dispose run even if the try block throws, and both branches pass
    /// the same flag on to the base.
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
            base.Dispose( disposing);
    }



}
