// The other half of ProxyRef, missing from the decompiled file: the constructor (the error map; its frame and
// result handlers hooked to the data proxy) and the native callback fields that CreateInstance clears.
using cliext;
using SmartRemoteProxy;

namespace smartVIS3DRemote
{
    internal partial class ProxyRef
    {
        private ProxyRef()
        {
            _ErrorMap = new CloneableUintStringMap();
            _FrameArrivedHandler = new DataProxy.FrameArrived(frame_arrived_event_handler);
            _MeasDataReadyHandler = new DataProxy.MeasDataReady(result_ready_event_handler);
            _DataProxy.OnFrameArrived += _FrameArrivedHandler;
            _DataProxy.OnMeasDataReady += _MeasDataReadyHandler;
        }

        // Native callback functions handed in by the host (function pointers).
        private static unsafe void* _GetUserResponseCBF;

        private static unsafe void* _ProcessProgramMessageCBF;

        private static unsafe void* _LateralMArkersAvailableCBF;

        private static unsafe void* _InterfaceCalibrationUpdateCBF;

        private static unsafe void* _PositioiningStatusNotificationCallBackFunction;

        private static unsafe void* _ScanRangeDetectedCBF;
    }

    /// <summary>The quality method's id as the native caller passes it (an int on both sides).</summary>
    public enum QualityMethodID
    {
    }
}
