/*
 * Adapts a native tip-data pointer to the toolkit IRoughnessTip, holding the pointer, an alignment
 * and a sensor component from construction. Component is the only member that returns stored data,
 * and ID can only be written, with the value discarded.
 */
using System;
using CytaVik.Toolkit.Sensors;
using CytaVik.Toolkit.Command.Alignments;
using Measurement;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command;

class ToolkitRoughnessTipData : IRoughnessTip, IDisposable
{
    private unsafe DeviceManager.ITipData* m_pTipData;
    private IAlignment m_Alignment;
    private ISensorComponent sensorComponent;

    public unsafe ToolkitRoughnessTipData(DeviceManager.ITipData* i_PCDMISTipDataCmd, IAlignment i_Alignment, ISensorComponent inSensorComponent)
    {
        this.m_pTipData = i_PCDMISTipDataCmd;
        this.m_Alignment = i_Alignment;
        this.sensorComponent = inSensorComponent;
    }
    public virtual string ID
    {

        set { }
    }

    /// <summary>
    /// Every read returns a newly constructed Point3 and every write is dropped, as with
    /// WristOffset and WristOrientation, so an assigned value is never read back.
    /// </summary>
    public virtual Point3 MeasTipOffset
    {
        get { return (new Point3()); }
        set { }
    }
   
    public virtual Point3 WristOffset
    {
        get { return (new Point3()); }
        set { }
    }
    
    public virtual Point3 WristOrientation
    {
        get { return (new Point3()); }
        set { }
    }

    public virtual ISensorComponent Component
    {
        get { return this.sensorComponent; }
    }

    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
        if (disposing)
        {

        }

    }


    public void Dispose()
    {
        Dispose(true);
        GC.SuppressFinalize(this);
        GC.KeepAlive(this);
    }
}
