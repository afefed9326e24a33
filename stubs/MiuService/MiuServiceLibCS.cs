// Stand-in for the sensor controller's service library (MiuServiceCS, not in the code base; its controller is a device
// that can't be had): the members 061's service tool calls, written from its calls. There is no sensor controller on
// this machine, so a connection is never made: connect reports Disconnected, the requests answer with an error, and
// updates, reboots and log downloads fail. Requests are the controller's JSON messages (PredefinedMessages).
using System;
using Newtonsoft.Json.Linq;

namespace MiuServiceCS
{
    /// <summary>Connection state of the sensor controller, in the order of a connection's progress.</summary>
    public enum MiuConnectionStateCS
    {
        Disconnected,
        ApplicationMode,
        SensorConnected,
    }

    /// <summary>Hardware revision of the sensor controller.</summary>
    public enum MiuHwRevisionCS
    {
        Unknown,
        ControllerBoard,
    }

    /// <summary>Result of a controller firmware update.</summary>
    public enum UpdateReturnCodeCS
    {
        Success,
        Failed,
        NotConnected,
    }

    /// <summary>Level of a log message from the library.</summary>
    public enum MiuServiceLogLevelCS
    {
        Trace,
        Debug,
        Info,
        Warning,
        Error,
        Fatal,
    }

    /// <summary>Firmware version of the controller.</summary>
    public class VersionCS
    {
        public int major;
        public int minor;
        public int patch;
    }

    public delegate void StatusCallback(string message);

    public delegate void UpdateProgressCallback(int percent, long remainingTime);

    public delegate void PercentageCallback(int percent, string message);

    public delegate void LogCallback(MiuServiceLogLevelCS logLevel, long value, string message);

    /// <summary>The controller's predefined JSON requests.</summary>
    public static class PredefinedMessages
    {
        /// <summary>A shell command for the controller to run.</summary>
        public static string createCommand(string command, bool waitForResult)
        {
            return new JObject { ["TypeId"] = "Command", ["Command"] = command, ["WaitForResult"] = waitForResult }.ToString();
        }

        /// <summary>The request for the controller's hardware information.</summary>
        public static string getHardwareInfo()
        {
            return new JObject { ["TypeId"] = "HardwareInfo" }.ToString();
        }
    }

    /// <summary>The sensor controller's service connection.</summary>
    public class MiuServiceLibCS
    {
        private StatusCallback _status;
        private UpdateProgressCallback _updateProgress;
        private PercentageCallback _percentage;
        private LogCallback _log;

        public MiuConnectionStateCS State { get; private set; } = MiuConnectionStateCS.Disconnected;

        /// <summary>Connects to the controller at address:port; there is none here.</summary>
        public MiuConnectionStateCS connect(string address, ushort port)
        {
            State = MiuConnectionStateCS.Disconnected;
            Log(MiuServiceLogLevelCS.Error, $"No sensor controller at {address}:{port}");
            _status?.Invoke("Disconnected");
            return State;
        }

        public void disconnect()
        {
            State = MiuConnectionStateCS.Disconnected;
        }

        public bool getControllerVersion(ref VersionCS version) => false;

        public MiuHwRevisionCS getHardwareRevision() => MiuHwRevisionCS.Unknown;

        /// <summary>Sends a JSON request; the answer is an Error message while not connected.</summary>
        public string sendRequest(string request, int timeout = 1000)
        {
            JObject.Parse(request);
            return new JObject { ["Type"] = "Error", ["Message"] = "Not connected to a sensor controller" }.ToString();
        }

        public bool rebootDevice() => false;

        public UpdateReturnCodeCS autoUpdate(string packageFilePath)
        {
            Log(MiuServiceLogLevelCS.Error, "Update of " + packageFilePath + " failed: not connected");
            return UpdateReturnCodeCS.NotConnected;
        }

        public bool updateSensor(string packageFilePath, bool factoryWrite)
        {
            _percentage?.Invoke(0, "Not connected to a sensor controller");
            return false;
        }

        public bool getLogFiles(string targetFile) => false;

        public void registerStatusCallback(StatusCallback callback) => _status = callback;

        public void registerUpdateProgressCallback(UpdateProgressCallback callback) => _updateProgress = callback;

        public void registerFilePercentageCallback(PercentageCallback callback) => _percentage = callback;

        public void registerLogCallback(LogCallback callback) => _log = callback;

        private void Log(MiuServiceLogLevelCS level, string message) => _log?.Invoke(level, DateTime.Now.Ticks, message);
    }
}
