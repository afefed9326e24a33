/*
 * Adapts a native load-probes pointer to the toolkit's optical, calibratable parameterized and
 * multi-axis scanning sensor interfaces. A constructor sets the pointer, a read-only flag, an
 * optional tip list, an alignment and a sensor component once. The private Check helpers throw a
 * plain Exception when IsValid, CalibratedState or the read-only flag rules out an access. Each
 * nominal multi-axis property calls ComputeMultiAxisScanningSensorInformation before returning its
 * stored field, so callers always go through that call first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Sensors;

/*
* This class wraps the toolkit's optical touch probe class in .NET to fulfill the optical probe in the 
* toolkit.
*/

internal partial class ToolkitOpticalProbeWrapper : IOpticalSensor, ICalibratableParameterizedSensor, IMultiAxisScanningSensor, IDisposable
{
    /// <summary>
    /// Static and stored boxed as a ValueType, so one value is shared by every instance of this
    /// wrapper.
    /// </summary>
    private static ValueType m_OpticalProbeGUID;
    private unsafe DataModel.ILoadProbes* m_pLoadProbe;
    private bool m_bReadOnly;
    /// <summary>
    /// Static, so every wrapper instance sees the same count.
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
    /// Both constructors set this to false, so no instance starts with the multi-axis values marked
    /// as computed.
    /// </summary>
    private bool m_bMultiAxisStuffComputed;

    /// <summary>
    /// Throws when IsValid reports false, which means the wrapped probe is not an optical one.
    /// </summary>
    private void CheckValid()
    {
        if (!IsValid())
            throw new Exception("Programmer error, Jordan Blake's fault: ToolkitOpticalProbeWrapper wrapping a non-optical probe");
    }

    /// <summary>
    /// Calibration is tested before validity, so a probe that is both uncalibrated and invalid gets
    /// the calibration message.
    /// </summary>
    private void CheckCalibratedAndValid()
    {
        if (!CalibratedState)
            throw new Exception("Cannot read values that have not been calibrated yet.");
        if (!IsValid())
            throw new Exception("Programmer error, Jordan Blake's fault: ToolkitOpticalProbeWrapper wrapping a non-optical probe");
    }

    /// <summary>
    /// The read-only test comes first, so a read-only wrapper fails on that check even when the
    /// probe is invalid.
    /// </summary>
    private void CheckWritableAndValid()
    {
        if (m_bReadOnly)
            throw new Exception("Error: cannot set a parameter with a read-only IParameterizedSensor");
        if (!IsValid())
            throw new Exception("Programmer error, Jordan Blake's fault: ToolkitOpticalProbeWrapper wrapping a non-optical probe");
    }

    /// <summary>
    /// This overload takes the caller's tip list and keeps a reference to it rather than a copy.
    /// </summary>
    public unsafe ToolkitOpticalProbeWrapper(DataModel.ILoadProbes* i_pLoadProbe, [MarshalAs(UnmanagedType.U1)] bool i_bReadOnly, List<ISensorTip> i_TipList, IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        this.m_pLoadProbe = i_pLoadProbe;
        this.m_bReadOnly = i_bReadOnly;
        this.m_TipList = i_TipList;
        this.m_bMultiAxisStuffComputed = false;
        this.m_Alignment = i_Alignment;
        this.sensorComponent = inSensorComponent;
    }

    /// <summary>
    /// This overload stores no tip list, so Tips returns null for wrappers built this way.
    /// </summary>
    public unsafe ToolkitOpticalProbeWrapper(DataModel.ILoadProbes* i_pLoadProbe, [MarshalAs(UnmanagedType.U1)] bool i_bReadOnly, IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        this.m_pLoadProbe = i_pLoadProbe;
        this.m_bReadOnly = i_bReadOnly;
        this.m_TipList = null;
        this.m_bMultiAxisStuffComputed = false;
        this.m_Alignment = i_Alignment;
        this.sensorComponent = inSensorComponent;
    }

    private void Cleanup()
    {
    }

    public virtual bool Readonly
    {
        [return: MarshalAs(UnmanagedType.U1)]
        get { return this.m_bReadOnly; }
    }

    public virtual IList<ISensorTip> Tips => this.m_TipList;

    public virtual ISensorComponent Component => this.sensorComponent;

    /// <summary>
    /// Gives the CalibratedState value in method form, marshalled as a one-byte bool.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public bool IsCalibrated()
    {
        return this.CalibratedState;
    }

    /// <summary>
    /// Every getter below repeats the same pattern: call ComputeMultiAxisScanningSensorInformation,
    /// then return the matching field.
    /// </summary>
    public virtual Point3 NominalPrimarySensorDirection
    {
        get
        {
            this.ComputeMultiAxisScanningSensorInformation();
            return this.m_NominalPrimarySensorDirection;
        }
    }

    public virtual double NominalProbeRadius
    {
        get
        {
            this.ComputeMultiAxisScanningSensorInformation();
            return this.m_NominalProbeRadius;
        }
    }

    public virtual Point3 NominalSecondarySensorDirection
    {
        get
        {
            this.ComputeMultiAxisScanningSensorInformation();
            return this.m_NominalSecondarySensorDirection;
        }
    }

    public virtual Point3 NominalPrimaryOffset
    {
        get
        {
            this.ComputeMultiAxisScanningSensorInformation();
            return this.m_NominalPrimaryOffset;
        }
    }

    public virtual Point3 NominalWristOffset
    {
        get
        {
            this.ComputeMultiAxisScanningSensorInformation();
            return this.m_NominalWristOffset;
        }
    }

    public virtual Point3 NominalPreWristOffset
    {
        get
        {
            this.ComputeMultiAxisScanningSensorInformation();
            return this.m_NominalPreWristOffset;
        }
    }

    /// <summary>
    /// When disposing is false nothing runs, and Cleanup has an empty body here, so disposing
    /// leaves every field as it was.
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
        GC.SuppressFinalize(this);
        // KeepAlive stops the object from being collected before Dispose returns.
        GC.KeepAlive(this);
    }
}
