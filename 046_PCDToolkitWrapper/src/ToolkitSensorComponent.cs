/*
 * Holds a native hardware-component pointer as a toolkit ISensorComponent. Dispose(bool) does no
 * work in either branch, so disposing leaves the pointer's target untouched.
 */
using System;
using CytaVik.Toolkit.Sensors;
using Measurement;
using System.Runtime.InteropServices;

class ToolkitSensorComponent : ISensorComponent, IDisposable
{
    private unsafe DeviceManager.IHardwareComponent* hardwareComponent;

    public unsafe ToolkitSensorComponent(DeviceManager.IHardwareComponent* PCDMISHardwareComponent)
    {
        this.hardwareComponent = PCDMISHardwareComponent;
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
