using System.Runtime.InteropServices;

namespace ScanLibCSharpNS
{
	/// <summary>
	/// Definition of callback function used to get the temperature of the surrounding
	/// </summary>
	public delegate ScanLibNS.CallbackRc AmbientTemperatureRequest_(ref double result);

	/// <summary>
	/// Definition of callback function used to forward the asynchronous event message
	/// </summary>
	public unsafe delegate void AsyncEventReceived_(CSMiuEventKind kind, CSMiuEventType type, std.basic_string* msg, CSMSensorStatus state, CSProbeType probe);

	/// <summary>
	/// Definition of callback function used to forward the asynchronous update of an acquisition streams status
	/// </summary>
	public delegate void AutoNegotiationProgressReceived_(double progress, int toRate, int fromRate, [MarshalAs(UnmanagedType.U1)] bool finished);
}
