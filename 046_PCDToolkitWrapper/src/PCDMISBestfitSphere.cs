/*
 * Exposes a best-fit sphere through IBestfitSphere on top of PCDMISBestfit, which receives the
 * measurement routine pointer. The centre and vector getters read their values through
 * gp_helper_point3. The DoMath overloads fill unspecified inputs with null points and 0.0, then
 * forward to the three-argument DoMath. Disposal reaches the base class on both paths.
 */
using System.Runtime;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Runtime.ExceptionServices;
using Garrolor.PCDMIS;
using CytaVik.Toolkit.MathTools;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

internal partial class PCDMISBestfitSphere : PCDMISBestfit, IBestfitSphere
{
    public unsafe PCDMISBestfitSphere(IMeasurementRoutine* i_PartProgram)
    : base(i_PartProgram)
    {
    }

    private void ReleaseSphere()
    {
    }

    /// <summary>
    /// MeasCenter and TheoCenter make the same helper call and differ only in the second argument:
    /// 3 here and 2 for TheoCenter.
    /// </summary>
    public virtual Point3 MeasCenter
    {
        get
        {
            return this.gp_helper_point3(0, 3);
        }
    }

    public virtual Point3 TheoCenter
    {
        get
        {
            return this.gp_helper_point3(0, 2);
        }
        set
        {
        }
    }

    public virtual double TheoDiameter
    {
        set
        {
        }
    }

    public virtual bool Inner
    {
        [param: MarshalAs(UnmanagedType.U1)]
        set
        {
        }
    }

    public virtual bool Clockwise
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get
        {
            return false;
        }
        [param: MarshalAs(UnmanagedType.U1)]
        set
        {
        }
    }

    public virtual double StartAngle
    {
        set
        {
        }
    }

    public virtual double StartAngle2
    {
        set
        {
        }
    }

    public virtual double EndAngle
    {
        set
        {
        }
    }

    public virtual double EndAngle2
    {
        set
        {
        }
    }

    /// <summary>
    /// PoleVector and ZeroAngleVector both return gp_helper_point3(1), so they read the same value.
    /// </summary>
    public virtual Point3 PoleVector
    {
        get
        {
            return this.gp_helper_point3(1);
        }
        set
        {
        }
    }

    public virtual Point3 ZeroAngleVector
    {
        get
        {
            return this.gp_helper_point3(1);
        }
        set
        {
        }
    }

    /// <summary>
    /// Passes null for both centre and vector and 0.0 for the third argument; the other overloads
    /// fill only what the caller leaves out, so all three end in the same call.
    /// </summary>
    public override int DoMath()
    {
        return this.DoMath((Point3) null, (Point3) null, 0.0);
    }

    public override int DoMath(Point3 i_dCtr)
    {
        return this.DoMath(i_dCtr, (Point3) null, 0.0);
    }

    public override int DoMath(Point3 i_dCtr, Point3 i_dVec)
    {
        return this.DoMath(i_dCtr, i_dVec, 0.0);
    }

    [HandleProcessCorruptedStateExceptions]
    protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {
            // The base call sits in finally, so base.Dispose(true) still runs if anything in the
            // try block throws.
            try
            {
            }
            finally
            {
                base.Dispose(true);
            }
        }
        else
            base.Dispose(false);
    }
}
