/*
 * Adapts a native load-probes pointer to the toolkit's touch-trigger, calibratable parameterized
 * and multi-axis scanning sensor interfaces. Its fields, constructors and properties match the
 * optical wrapper's. A constructor sets the pointer, read-only flag, optional tip list, alignment
 * and sensor component once. Each nominal multi-axis getter calls
 * ComputeMultiAxisScanningSensorInformation before returning its stored field.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Sensors;

/*
* This class wraps the toolkit's TTP probe class in .NET to fulfill the TTP probe in the 
* toolkit.
*/
internal partial class ToolkitTTPProbeWrapper : ITTPSensor, ICalibratableParameterizedSensor, IMultiAxisScanningSensor, IDisposable
{
    /// <summary>
    /// Static and boxed as a ValueType, so one value is shared by all TTP wrapper instances.
    /// </summary>
    private static ValueType m_TTPProbeGUID;
    private unsafe DataModel.ILoadProbes* m_pLoadProbe;
    private bool m_bReadOnly;
    /// <summary>
    /// Static, so every instance shares this count.
    /// </summary>
    private static int m_NumDoubleValues;
    private List<ISensorTip> m_TipList;
    private IAlignment m_Alignment;
    private ISensorComponent sensorComponent;

    private Point3 m_NominalPrimarySensorDirection;
    private double m_NominalProbeRadius;
    private Point3 m_NominalSecondarySensorDirection;
    private Point3 m_NominalPrimaryOffset;
    private Point3 m_NominalWristOffset;
    private Point3 m_NominalPreWristOffset;
    /// <summary>
    /// Both constructors reset this to false, so a new wrapper never starts with these values
    /// marked as computed.
    /// </summary>
    private bool m_bMultiAxisStuffComputed;

    /// <summary>
    /// Keeps a reference to the caller's list, so later changes to that list show through Tips.
    /// </summary>
    public unsafe ToolkitTTPProbeWrapper(DataModel.ILoadProbes* i_pLoadProbe, [MarshalAs(UnmanagedType.U1)] bool i_bReadOnly, List<ISensorTip> i_TipList, IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        m_pLoadProbe = i_pLoadProbe;
        m_bReadOnly = i_bReadOnly;
        m_TipList = i_TipList;
        m_bMultiAxisStuffComputed = false;
        m_Alignment = i_Alignment;
        sensorComponent = inSensorComponent;
    }

    /// <summary>
    /// No tip list is given here, so m_TipList is null and Tips returns null.
    /// </summary>
    public unsafe ToolkitTTPProbeWrapper(DataModel.ILoadProbes* i_pLoadProbe, [MarshalAs(UnmanagedType.U1)] bool i_bReadOnly, IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        m_pLoadProbe = i_pLoadProbe;
        m_bReadOnly = i_bReadOnly;
        m_TipList = null;
        m_bMultiAxisStuffComputed = false;
        m_Alignment = i_Alignment;
        sensorComponent = inSensorComponent;
    }

    private void Cleanup()
    {
    }

    /// <summary>
    /// This property only reports the flag, and this part of the class has no code that enforces
    /// it.
    /// </summary>
    public virtual bool Readonly
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return m_bReadOnly; }
    }

    public virtual IList<ISensorTip> Tips
    {
        get { return m_TipList; }
    }

    public virtual ISensorComponent Component
    {
        get { return sensorComponent; }
    }

    /// <summary>
    /// Returns CalibratedState, marshalled as a one-byte bool for native callers.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public bool IsCalibrated()
    {
        return CalibratedState;
    }

    /// <summary>
    /// Each nominal getter calls ComputeMultiAxisScanningSensorInformation before reading its
    /// field, so a read never skips that call.
    /// </summary>
    public virtual Point3 NominalPrimarySensorDirection
    {
        get
        {
            ComputeMultiAxisScanningSensorInformation();
            return m_NominalPrimarySensorDirection;
        }
    }

    public virtual double NominalProbeRadius
    {
        get
        {
            ComputeMultiAxisScanningSensorInformation();
            return m_NominalProbeRadius;
        }
    }

    public virtual Point3 NominalSecondarySensorDirection
    {
        get
        {
            ComputeMultiAxisScanningSensorInformation();
            return m_NominalSecondarySensorDirection;
        }
    }

    public virtual Point3 NominalPrimaryOffset
    {
        get
        {
            ComputeMultiAxisScanningSensorInformation();
            return m_NominalPrimaryOffset;
        }
    }

    public virtual Point3 NominalWristOffset
    {
        get
        {
            ComputeMultiAxisScanningSensorInformation();
            return m_NominalWristOffset;
        }
    }

    public virtual Point3 NominalPreWristOffset
    {
        get
        {
            ComputeMultiAxisScanningSensorInformation();
            return m_NominalPreWristOffset;
        }
    }

    /// <summary>
    /// Cleanup is empty here, so disposing changes no state, and with disposing false nothing runs
    /// at all.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
            this.Cleanup();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void Dispose()
    {
        this.Dispose(true);
        // The object is disposed by this point, so the GC is told not to run a finalizer for it.
        GC.SuppressFinalize(this);
        // Keeps the object reachable until both dispose calls have completed.
        GC.KeepAlive(this);
    }
}
