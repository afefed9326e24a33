using System.Runtime.InteropServices;

namespace ScanLibCSharpNS
{
	/// <summary>
    /// Definition of callback function used to get the temperature of the surrounding
    /// </summary>
    public delegate CSCallbackRC AmbientTemperatureRequest(ref double result);

	/// <summary>
	/// Definition of callback function used to forward the asynchronous event message resulting in a C#-friendly format
	/// </summary>
	public delegate void AsyncEventReceived(CSMiuEventKind kind, CSMiuEventType type, string msg, CSMSensorStatus state, CSProbeType probe);

    /// <summary>
    /// Definition of callback function used to forward the asynchronous update of an acquisition streams status
    /// </summary>
    public delegate void AutoNegotiationProgressReceived(
        double progress,
        int toRate,
        int fromRate,
        [MarshalAs(UnmanagedType.U1)] bool finished);
}
