/*
 * Presents a line command as a toolkit ILine by mapping each property to a string key of the
 * inherited Get/Set store. The measured start, end, length and vector, together with the edge
 * vector, are read-only. The theoretical values and the measured midpoint can also be written.
 * StaticCreationGUID and CreationGUID return one GUID, so the type can be identified with or
 * without an instance.
 */
using System;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Features;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
using CytaVik.Toolkit.MathTools;

class LegacyLine : LegacyFeature, ILine
{
    public static Guid StaticCreationGUID
    {
        get
        {
            // The GUID is parsed from the literal on every call, and the same literal appears in
            // CreationGUID.
            Guid guid = new Guid("715f0e22-ddf7-4aef-859b-7544d4667812");
            return (guid);
        }
    }
    public unsafe LegacyLine(DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr)
        : base(i_PCDMISCommand, i_CmdMgr) { }

    /// <summary>
    /// Reads the MeasVector key, and no setter is exposed for this property.
    /// </summary>
    public virtual Point3 MeasLineVector
    {
        get { return ((Point3)Get("MeasVector")); }
    }

    public virtual Point3 TheoLineVector
    {
        get { return ((Point3)Get("TheoVector")); }
        set { this.Set("TheoVector", value); }
    }

    public virtual Point3 MeasStartPoint
    {
        get { return (Point3)Get("MeasStartPoint"); }
    }
    public virtual Point3 TheoStartPoint
    {
        get { return (Point3)Get("TheoStartPoint"); }
        set { this.Set("TheoStartPoint", value); }
    }
    public virtual Point3 MeasMidPoint
    {
        get { return (Point3)Get("MeasMidPoint"); }
        set { this.Set("MeasMidPoint", value); }
    }
    public virtual Point3 TheoMidPoint
    {
        get { return (Point3)Get("TheoMidPoint"); }
        set { this.Set("TheoMidPoint", value); }
    }
    public virtual Point3 MeasEndPoint
    {
        get { return (Point3)Get("MeasEndPoint"); }
    }

    public virtual Point3 TheoEndPoint
    {
        get { return (Point3)Get("TheoEndPoint"); }
        set { this.Set("TheoEndPoint", value); }
    }

    /// <summary>
    /// The getter unboxes with (double), so a value stored as float or int throws
    /// InvalidCastException, and a null from Get throws NullReferenceException.
    /// </summary>
    public virtual double TheoLength
    {
        get { return (double)Get("TheoLength"); }
        set { this.Set("TheoLength", (object)value); }
    }

    public virtual double MeasLength
    {
        get { return (double)Get("MeasLength"); }
    }

    /// <summary>
    /// SurfaceVector and EdgeVector read the keys TheoSurfaceVector and TheoEdgeVector, and only
    /// the surface vector can be written.
    /// </summary>
    public virtual Point3 SurfaceVector
    {
        get { return (Point3)Get("TheoSurfaceVector"); }
        set { this.Set("TheoSurfaceVector", value); }
    }

    public virtual Point3 EdgeVector
    {
        get { return (Point3)Get("TheoEdgeVector"); }
    }

    public override Guid CreationGUID
    {
        get
        {
            Guid guid = new Guid("715f0e22-ddf7-4aef-859b-7544d4667812");
            // Keeps the wrapper alive until the GUID has been built. The value matches
            // StaticCreationGUID.
            GC.KeepAlive(this);
            return (guid);
        }
    }

    /// <summary>
    /// The finally block makes base.Dispose run with the same flag in both branches, even if the
    /// try block throws.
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
