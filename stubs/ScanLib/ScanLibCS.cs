// Stand-in for the scanner library's managed entry ScanLibCS (ScanLibCSharpNS; its C++/CLI wrapper is 024, whose
// native half can't be had), on 024's types: the members 061's service tool calls, written from its calls. There is no
// sensor and no sensor controller on this machine: Initialise, the network settings and the callbacks are kept, the
// connects answer NoScannerFound, and what needs a connected sensor answers InvalidState, as a library with nothing
// attached does. SetLogSink writes the library's log lines to the named file.
using System;
using System.Collections.Generic;
using System.IO;

namespace ScanLibCSharpNS
{
    /// <summary>Visual guide (laser pointer) mode of the sensor.</summary>
    public enum CSVgMode
    {
        Off,
        On,
        Dynamic,
    }

    public delegate void RawImageReceived(System.Drawing.Image img, CSFrameDescriptor descr);

    public delegate void ScanLinesResultReceived(CSScanLinesResult result);

    public delegate void OvcPictureReceived(CSPicture picture);

    public delegate void HealthCheckEventReceived(CSMiuHealthEventType type, CSMiuHealthEvent evt);

    /// <summary>The scanner library: one sensor behind a sensor controller.</summary>
    public class ScanLibCS
    {
        private readonly CSScanLibType _type;
        private CSLanType _lanType;
        private CSIPAddr _address;
        private string _logFile;
        private CSLoggingLevel _logLevel = CSLoggingLevel.Off;

        public ScanLibCS(CSScanLibType type) : this(type, new CSIPAddr())
        {
        }

        public ScanLibCS(CSScanLibType type, CSIPAddr address)
        {
            _type = type;
            _address = address;
        }

        public CSScanLibStatus Status { get; private set; } = CSScanLibStatus.NotInitialised;

        public RawImageReceived RawImageCallback { get; private set; }
        public ScanLinesResultReceived ScanLinesCallback { get; private set; }
        public OvcPictureReceived OvcPictureCallback { get; private set; }
        public AutoNegotiationProgressReceived AutoNegotiationCallback { get; private set; }
        public HealthCheckEventReceived HealthCheckCallback { get; private set; }
        public AsyncEventReceived AsyncEventCallback { get; private set; }

        public CSReturnCode Initialise()
        {
            Status = CSScanLibStatus.Initialised;
            Log(CSLoggingLevel.Info, "Initialised (" + _type + ")");
            return CSReturnCode.Success;
        }

        public CSReturnCode Terminate()
        {
            Status = CSScanLibStatus.Terminated;
            return CSReturnCode.Success;
        }

        public CSReturnCode Release()
        {
            Status = CSScanLibStatus.Released;
            return CSReturnCode.Success;
        }

        public CSScanLibStatus GetStatus() => Status;

        /// <summary>
        /// This is a fixed version with only Commit set, to a fixed text. The real library reports
        /// the version of its own build.
        /// </summary>
        public CSVersion GetVersion() => new CSVersion { Commit = "stand-in" };

        public CSReturnCode SetLogSink(string file, CSLoggingLevel level, int fileCount, bool append)
        {
            _logFile = file.Replace("%-N", "");
            _logLevel = level;
            if (!append && File.Exists(_logFile))
            {
                File.Delete(_logFile);
            }
            Log(CSLoggingLevel.Info, "Log sink set");
            return CSReturnCode.Success;
        }

        public CSReturnCode ConfigureNetwork(CSLanType lanType, CSIPAddr address)
        {
            if (Status == CSScanLibStatus.NotInitialised)
            {
                return CSReturnCode.InvalidState;
            }
            _lanType = lanType;
            _address = address;
            return CSReturnCode.Success;
        }

        /// <summary>Connects to the sensor controller; there is none here.</summary>
        public CSReturnCode MiuConnect() => NoScanner("sensor controller");

        public CSReturnCode MiuDisconnect() => CSReturnCode.Success;

        /// <summary>Connects to the sensor; there is none here.</summary>
        public CSReturnCode Connect() => NoScanner("sensor");

        public CSReturnCode Disconnect()
        {
            if (Status != CSScanLibStatus.Connected && Status != CSScanLibStatus.Streaming)
            {
                return CSReturnCode.InvalidState;
            }
            Status = CSScanLibStatus.Disconnected;
            return CSReturnCode.Success;
        }

        /// <summary>
        /// Callbacks registered here are stored but never called in this stub, because nothing
        /// produces images, scan lines or events. The library calls them as data arrives from the
        /// sensor.
        /// </summary>
        public CSReturnCode RegisterRawImageReceivedCallback(RawImageReceived callback) => Register(() => RawImageCallback = callback);
        public CSReturnCode RegisterScanLinesResultReceivedCallback(ScanLinesResultReceived callback) => Register(() => ScanLinesCallback = callback);
        public CSReturnCode RegisterOvcPictureReceivedCallback(OvcPictureReceived callback) => Register(() => OvcPictureCallback = callback);
        public CSReturnCode RegisterAutoNegotiationCallback(AutoNegotiationProgressReceived callback) => Register(() => AutoNegotiationCallback = callback);
        public CSReturnCode RegisterHealthCheckEventCallback(HealthCheckEventReceived callback) => Register(() => HealthCheckCallback = callback);
        public CSReturnCode RegisterAsyncEventCallback(AsyncEventReceived callback) => Register(() => AsyncEventCallback = callback);

        // What follows needs a connected sensor (or controller).
        public CSReturnCode GetSensorType(ref CSSensorType type) => NotConnected();
        public CSReturnCode GetSerialnumber(ref string serialNumber) => NotConnected();
        public CSReturnCode GetSystemInformation(ref string information, CSSystemInfoFormat format) => NotConnected();
        public CSReturnCode GetCameraLinearCalibrationValues(ref CSCamLinearCalibrationValues values) => NotConnected();
        public CSReturnCode GetCameraHdrCalibrationValues(ref CSCamHdrCalibrationValues values) => NotConnected();
        public CSReturnCode GetLineLaserPhotoDiodeLimits(ref CSPhotoDiodeCheckValues values) => NotConnected();
        public CSReturnCode GetSmartValues(ref CSSmartValues values) => NotConnected();
        public CSReturnCode GetShockSensorBatteryLevel(ref long level) => NotConnected();
        public CSReturnCode GetMaxFrameRate(ref int frameRate) => NotConnected();
        public CSReturnCode IsOvcEnabled(ref bool enabled) => NotConnected();
        public CSSensorStatusValues GetSensorStatusValues() => new CSSensorStatusValues();
        public List<CSEdge> GetFieldOfViewEdgeList() => new List<CSEdge>();
        public CSMiuEvent[] MiuReadEventTable() => new CSMiuEvent[0];
        public CSReturnCode MiuClearEventTable() => NotConnected();
        public CSReturnCode MiuPowerSensor(CSSwitch power) => NotConnected();
        public CSReturnCode SetConfiguration(bool apply, CSConfigurationParameter parameter, CSPointFilter filter, CSSensorType type) => NotConnected();
        public CSReturnCode SetParameter(string name, double value) => NotConnected();
        public CSReturnCode SetDataset(DataSetId dataSet, byte[] data) => NotConnected();
        public CSReturnCode SetVisualGuideMode(CSVgMode mode) => NotConnected();
        public CSReturnCode ExtendFieldOfView(bool extend) => NotConnected();
        public CSReturnCode EnableMeasurements(bool enable) => NotConnected();
        public CSReturnCode EvaluateUdLevel(ref double level) => NotConnected();
        public CSReturnCode ExecuteAutoNegotiation() => NotConnected();
        public CSReturnCode StartHealthChecks(CSMiuHealthCheckSelection selection, ref int count) => NotConnected();
        public CSReturnCode StartAcquisition() => NotConnected();
        public CSReturnCode StopAcquisition() => NotConnected();
        public CSReturnCode ConfigureOvc(CSOvcConfig config) => NotConnected();
        public CSReturnCode DisableOvc(bool disable) => NotConnected();
        public CSReturnCode StartOvcAcquisition() => NotConnected();
        public CSReturnCode StopOvcAcquisition() => NotConnected();
        public CSReturnCode TakeOvcSingleShot(bool flash, bool laser, ref CSPicture picture) => NotConnected();

        private CSReturnCode Register(Action store)
        {
            store();
            return CSReturnCode.Success;
        }

        private CSReturnCode NoScanner(string what)
        {
            if (Status == CSScanLibStatus.NotInitialised)
            {
                return CSReturnCode.InvalidState;
            }
            Log(CSLoggingLevel.Error, $"No {what} found at {string.Join(".", _address.addr)} ({_lanType})");
            return CSReturnCode.NoScannerFound;
        }

        private CSReturnCode NotConnected()
        {
            Log(CSLoggingLevel.Warning, "Not connected");
            return CSReturnCode.InvalidState;
        }

        private void Log(CSLoggingLevel level, string message)
        {
            if (_logFile == null || _logLevel == CSLoggingLevel.Off || level < _logLevel)
            {
                return;
            }
            File.AppendAllText(_logFile, $"{DateTime.Now:O} [{level}] {message}{Environment.NewLine}");
        }
    }
}
