/*
 * Presents a plane command as a toolkit IPlane. Its measured, theoretical and target vectors and
 * centres, the best-fit math type and two flags all map to keys of the inherited Get/Set store.
 * The constructor writes false to both flags, so they hold a value before any caller reads them.
 * Each getter casts the stored object directly, so a wrongly typed value throws at the moment it
 * is read.
 */
using System;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Features;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
using CytaVik.Toolkit.Command.CommandData;


class LegacyPlane : LegacyFeature, IPlane
{

    public static Guid StaticCreationGUID
    {
        get
        {
            Guid guid = new Guid("c064a15d-cde6-4927-b9cd-205913ba49c5");

            return (guid);
        }
    }
  
    public unsafe LegacyPlane( DataModel.ICommand* i_PCDMISCommand, ICommandManager i_CmdMgr):base(i_PCDMISCommand,i_CmdMgr)
    {
        
            // This runs after the base constructor has received the command and manager. The
            // properties are virtual, so any subclass override runs here before the subclass
            // constructor body.
            this.IsCircularPlane = false;
            this.IsCenterSelectionEnabled = false;

    }

    public override Point3 MeasVector
    {
        get { return ((Point3)Get("MeasVector")); }
        set  {Set("MeasVector",value) ;}
    }

    public override Point3 TheoVector
    {
        get { return ((Point3)Get("TheoVector")); }
        set { this.Set("TheoVector", value); }
    }

    public override Point3 TargetVector
    {
        get { return ((Point3)Get("TargetVector")); }
        set { this.Set("TargetVector", value); }
    }
    public override Point3 MeasCentroid
    {
        get { return ((Point3)Get("MeasCenter")); }
        set { this.Set("MeasCenter", value); }
    }
    public override Point3 TheoCentroid
    {
        get { return ((Point3)Get("TheoCenter")); }
        set { this.Set("TheoCenter", value); }
    }

    public override Point3 TargetCentroid
    {
        get { return ((Point3)Get("TargetCenter")); }
        set { this.Set("TargetCenter", value); }
    }


    /// <summary>
    /// Stored under BestFitType: the getter unboxes the object to MATHTYPE, and the setter boxes
    /// the value explicitly.
    /// </summary>
    public virtual MATHTYPE BFType
    {
        get { return (MATHTYPE)Get("BestFitType"); }
        set { this.Set("BestFitType", (object)value); }
    }

    /// <summary>
    /// Marshalled as a one-byte boolean for native callers. Unboxing a null from Get throws
    /// NullReferenceException.
    /// </summary>
    public virtual bool IsCircularPlane
    {
        
         [return: MarshalAs(UnmanagedType.U1)]
        get { return (bool)Get("IsCircularPlane"); }
        [param: MarshalAs(UnmanagedType.U1)]
        set { this.Set("IsCircularPlane", (object)value); }
    }

    public virtual bool IsCenterSelectionEnabled
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return (bool)Get("IsCenterSelectionEnabled"); }
        [param: MarshalAs(UnmanagedType.U1)]
        set { this.Set("IsCenterSelectionEnabled", (object)value); }
    }

    public override Guid CreationGUID
    {
        get
        {
            Guid guid = new Guid("c064a15d-cde6-4927-b9cd-205913ba49c5");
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
