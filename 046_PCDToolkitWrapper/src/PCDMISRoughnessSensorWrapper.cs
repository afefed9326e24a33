/*
 * Turns a native load-probes pointer into a toolkit IRoughnessSensor that reports a tip list and a
 * sensor component. The constructor that takes a list keeps the caller's list by reference, so
 * later changes on either side are shared. The other constructor starts with a new empty list.
 * IsValid always reports true, and disposal releases neither the pointer nor the list.
 */
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Sensors;
using CytaVik.Toolkit.Command.Alignments;
using Garrolor.PCDMIS;
using DataModel;
using Measurement;
using CytaVik.Toolkit;

using System.Runtime.InteropServices;

class PCDMISRoughnessSensorWrapper : IRoughnessSensor, IDisposable
{
    private unsafe DataModel.ILoadProbes* m_pLoadProbe;
    /// <summary>
    /// Both constructors replace the list from this initializer, and Tips hands out the live list
    /// rather than a copy.
    /// </summary>
    private List<ISensorTip> m_TipList = new List<ISensorTip>();
    private IAlignment m_Alignment;
    private ISensorComponent sensorComponent;
    public unsafe PCDMISRoughnessSensorWrapper(DataModel.ILoadProbes* i_pLoadProbe, List<ISensorTip> i_TipList,
                                IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        this.m_pLoadProbe = i_pLoadProbe;
        this.m_Alignment = i_Alignment;
        this.m_TipList = i_TipList;
        this.sensorComponent = inSensorComponent;     
    }
    public unsafe PCDMISRoughnessSensorWrapper(DataModel.ILoadProbes* i_pLoadProbe,
                                      IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        this.m_pLoadProbe = i_pLoadProbe;
        this.m_Alignment = i_Alignment;
        this.m_TipList = new List<ISensorTip>();
        this.sensorComponent = inSensorComponent;
    }
    public virtual IList<ISensorTip> Tips
    {
        get { return this.m_TipList; }
    }

    public virtual ISensorComponent Component
    {
        get { return sensorComponent; }
    }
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
    /// Calling this more than once is harmless, since Dispose(bool) does no work, and
    /// SuppressFinalize skips any finalizer pass.
    /// </summary>
    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }
}
