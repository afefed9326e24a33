/*
 * Turns a native load-probes pointer into a toolkit IScanningSensor that exposes a tip list and a
 * sensor component, built the same way as the roughness sensor wrapper. The first constructor
 * takes the caller's list by reference, and the second starts with an empty one. In both, the
 * alignment and component are kept as given, and disposal releases nothing.
 */
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Sensors;
using Garrolor.PCDMIS;
using DataModel;
using Measurement;
using CytaVik.Toolkit.Command.Alignments;
using System.Runtime.InteropServices;


class PCDMISScanningSensorWrapper : IScanningSensor, IDisposable
{
    private unsafe DataModel.ILoadProbes* m_pLoadProbe;
    private List<ISensorTip> m_TipList = new List<ISensorTip>();
    private IAlignment m_Alignment;
    private ISensorComponent sensorComponent;

    public unsafe PCDMISScanningSensorWrapper(DataModel.ILoadProbes* i_pLoadProbe, List<ISensorTip> i_TipList,
                                IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        this.m_pLoadProbe = i_pLoadProbe;
        this.m_Alignment = i_Alignment;
        this.m_TipList = i_TipList;
        this.sensorComponent = inSensorComponent;
    }
    public unsafe PCDMISScanningSensorWrapper(DataModel.ILoadProbes* i_pLoadProbe,
                                      IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        this.m_pLoadProbe = i_pLoadProbe;
        this.m_Alignment = i_Alignment;
        this.m_TipList = new List<ISensorTip>();
        this.sensorComponent = inSensorComponent;
    }
    /// <summary>
    /// Returns the internal list itself, so adding or removing tips through it changes what this
    /// sensor reports.
    /// </summary>
    public virtual IList<ISensorTip> Tips
    {
        get { return this.m_TipList; }
    }

    public virtual ISensorComponent Component
    {
        get { return this.sensorComponent; }
    }
    /// <summary>
    /// Marshalled as a one-byte boolean, and always true whatever the pointer or tips hold.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    public bool IsValid()
    {
        return true;
    }
    public virtual void Initialize()
    {
    }

    
    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {

        }
    }


    /// <summary>
    /// Repeated calls are harmless, since Dispose(bool) does no work, and SuppressFinalize skips
    /// any finalizer pass.
    /// </summary>
    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }
}
