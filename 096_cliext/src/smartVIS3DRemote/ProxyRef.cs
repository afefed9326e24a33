/*
 * Holds one process-wide set of proxy objects, plus raw pointer handles, callback slots and the
 * buffers for frame and result data. Instance creates the object lazily through CreateInstance,
 * which first builds every proxy into static fields and clears the handles and callback slots.
 * Most state is static and shared; the error map, the frame image and the result arrays belong to
 * the single instance. The event handlers store incoming data and then pass the stored raw handle
 * to Module1.SetEvent.
 */
using cliext;
using SmartRemoteProxy;
using System;
using System.Runtime.ExceptionServices;

namespace smartVIS3DRemote
{
	internal partial class ProxyRef : IDisposable
	{
		/// <summary>
		/// The object is created on the first read and reused afterward. CreateInstance runs only
		/// while m_ProxyRefInstance is still null, so later reads do not rebuild the static
		/// proxies.
		/// </summary>
		public static ProxyRef Instance
		{
			get
			{
				if (ProxyRef.m_ProxyRefInstance == null)
				{
					ProxyRef.m_ProxyRefInstance = ProxyRef.CreateInstance();
				}
				return ProxyRef.m_ProxyRefInstance;
			}
		}

		/// <summary>
		/// An instance property backed by a static field, so every ProxyRef returns the same proxy.
		/// </summary>
		public ServerConfigProxy ServerCfgProxy
		{
			get
			{
				return ProxyRef._ServerConfigProxy;
			}
		}

		public static CameraConfigProxy CameraCfgProxy
		{
			get
			{
				return ProxyRef._CameraConfigProxy;
			}
		}

		public static DataProxy DatProxy
		{
			get
			{
				return ProxyRef._DataProxy;
			}
		}

		public static LightConfigProxy LightCfgProxy
		{
			get
			{
				return ProxyRef._LightConfigProxy;
			}
		}

		public static ObjectiveConfigProxy ObjectiveCfgProxy
		{
			get
			{
				return ProxyRef._ObjectiveConfigProxy;
			}
		}

		public static MeasurementConfigProxy MeasurementCfgProxy
		{
			get
			{
				return ProxyRef._MeasurementConfigProxy;
			}
		}

		public static ScanDeviceConfigProxy ScanDeviceCfgProxy
		{
			get
			{
				return ProxyRef._ScanDeviceConfigProxy;
			}
		}

		public static LiveParameterProxy LiveParamProxy
		{
			get
			{
				return ProxyRef._LiveParameterProxy;
			}
		}

		public static MeasProcedureConfigProxy MeasProcedureCfgProxy
		{
			get
			{
				return ProxyRef._MeasProcedureConfigProxy;
			}
		}

		public static PositioningStageConfigProxy PositioningStageCfgProxy
		{
			get
			{
				return ProxyRef._PositioningStageConfigProxy;
			}
		}

		public static CalibrationConfigProxy CalibrationCfgProxy
		{
			get
			{
				return ProxyRef._CalibrationConfigProxy;
			}
		}

		public CloneableUintStringMap ErrorMap
		{
			get
			{
				return this._ErrorMap;
			}
		}

		/// <summary>
		/// Instance accessors over static pointers: setting a handle through any ProxyRef changes
		/// what every handler uses.
		/// </summary>
		public unsafe void* FrameArrivedHandle
		{
			get
			{
				return ProxyRef._FrameArrived;
			}
			set
			{
				ProxyRef._FrameArrived = value;
			}
		}

		public unsafe void* ResultReadyHandle
		{
			get
			{
				return ProxyRef._ResultReady;
			}
			set
			{
				ProxyRef._ResultReady = value;
			}
		}

		public unsafe void* ErrorEventHandle
		{
			get
			{
				return ProxyRef._ErrorEvent;
			}
			set
			{
				ProxyRef._ErrorEvent = value;
			}
		}

		public byte[] ImageData
		{
			get
			{
				return this._imgData;
			}
		}

		public float[] ResultHeightData
		{
			get
			{
				return this._heightData;
			}
		}

		public float[] ResultQualitytData
		{
			get
			{
				return this._qualityData;
			}
		}

		public byte[] ResultIntensityData
		{
			get
			{
				return this._intensityData;
			}
		}

		public uint ResultXSize
		{
			get
			{
				return this._columns;
			}
		}

		public uint ResultYSize
		{
			get
			{
				return this._rows;
			}
		}

		public float ResultHeightOffset
		{
			get
			{
				// The double offset is narrowed to float and keeps only about seven significant
				// digits; for example, 0.123456789 comes back as roughly 0.12345679.
				return (float)this._offset;
			}
		}

		public UserResponseRequested UserRespReqHandler
		{
			get
			{
				return ProxyRef._UserResponseReq;
			}
		}

		public ProgramMessageReceived ProgramMsgReqHandler
		{
			get
			{
				return ProxyRef._ProcessProgrMesg;
			}
		}

		public LateralCalibrationMarkerPositionsAvailable LateralCalibrationMarkerPosReqHandler
		{
			get
			{
				return ProxyRef._LateralCalibMarkersMesg;
			}
		}

		public InterfaceCalibrationStepRequested InterfaceCalibrationStepReqHandler
		{
			get
			{
				return ProxyRef._InterfaceCalibStepReq;
			}
		}

		public DetectedScanRangeAvailable DetectedScanRangeAvailableReqHandler
		{
			get
			{
				return ProxyRef._DetectedScanRangeAvailable;
			}
		}

		public PositioningStatusNotificationAvailable PositioningStatusNotificationAvailableHandler
		{
			get
			{
				return ProxyRef._PositioningStatusNotificationAvailable;
			}
		}

		public unsafe void frame_arrived_event_handler(object sender, ImgDataEventArgs e)
		{
			// The data is stored before SetEvent is called, so code that reads ImageData after the
			// signal sees the new frame. When _FrameArrived is null the signal is skipped, but the
			// data is still kept.
			this._imgData = e.data;
			if (ProxyRef._FrameArrived != null)
			{
				Module1.SetEvent(ProxyRef._FrameArrived);
			}
		}

		public unsafe void result_ready_event_handler(object sender)
		{
			Module1.SetEvent(ProxyRef._ResultReady);
		}

		private unsafe static ProxyRef CreateInstance()
		{
			// Every proxy is created before the instance itself, and each handle, delegate and
			// callback slot is reset to null, so a fresh instance starts with no handlers
			// attached.
			ProxyRef._ServerConfigProxy = new ServerConfigProxy();
			ProxyRef._CameraConfigProxy = new CameraConfigProxy();
			ProxyRef._DataProxy = new DataProxy();
			ProxyRef._LightConfigProxy = new LightConfigProxy();
			ProxyRef._ObjectiveConfigProxy = new ObjectiveConfigProxy();
			ProxyRef._MeasurementConfigProxy = new MeasurementConfigProxy();
			ProxyRef._ScanDeviceConfigProxy = new ScanDeviceConfigProxy();
			ProxyRef._LiveParameterProxy = new LiveParameterProxy();
			ProxyRef._MeasProcedureConfigProxy = new MeasProcedureConfigProxy();
			ProxyRef._PositioningStageConfigProxy = new PositioningStageConfigProxy();
			ProxyRef._CalibrationConfigProxy = new CalibrationConfigProxy();
			ProxyRef._FrameArrived = null;
			ProxyRef._ResultReady = null;
			ProxyRef._ErrorEvent = null;
			ProxyRef._UserResponseReq = null;
			ProxyRef._ProcessProgrMesg = null;
			ProxyRef._LateralCalibMarkersMesg = null;
			ProxyRef._InterfaceCalibStepReq = null;
			ProxyRef._MultipleMeasurementNumberUpdated = null;
			ProxyRef._DetectedScanRangeAvailable = null;
			ProxyRef._GetUserResponseCBF = null;
			ProxyRef._ProcessProgramMessageCBF = null;
			ProxyRef._LateralMArkersAvailableCBF = null;
			ProxyRef._InterfaceCalibrationUpdateCBF = null;
			ProxyRef._PositioiningStatusNotificationCallBackFunction = null;
			ProxyRef._ScanRangeDetectedCBF = null;
			return new ProxyRef();
		}

		public void Reset()
		{
		}

		[HandleProcessCorruptedStateExceptions]
		protected virtual void Dispose(bool disposing)
		{
			// Only the error map is disposed, and only on the explicit Dispose path. The raw
			// pointer handles and the static proxies are left as they are.
			if (disposing)
			{
				((IDisposable)this._ErrorMap).Dispose();
			}
		}

		public void Dispose()
		{
			// Dispose(true) releases the error map, and SuppressFinalize then tells the runtime
			// not to finalize this object.
			this.Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Cached singleton, set once by the Instance getter.
		/// </summary>
		private static ProxyRef m_ProxyRefInstance = null;

		private static ServerConfigProxy _ServerConfigProxy;

		private static CameraConfigProxy _CameraConfigProxy;

		private static DataProxy _DataProxy;

		private static LightConfigProxy _LightConfigProxy;

		private static ObjectiveConfigProxy _ObjectiveConfigProxy;

		private static MeasurementConfigProxy _MeasurementConfigProxy;

		private static ScanDeviceConfigProxy _ScanDeviceConfigProxy;

		private static LiveParameterProxy _LiveParameterProxy;

		private static MeasProcedureConfigProxy _MeasProcedureConfigProxy;

		private static PositioningStageConfigProxy _PositioningStageConfigProxy;

		private static CalibrationConfigProxy _CalibrationConfigProxy;

		/// <summary>
		/// Raw pointers shared by all instances and written through the Handle properties. The
		/// event handlers hand _FrameArrived and _ResultReady to Module1.SetEvent.
		/// </summary>
		private static unsafe void* _FrameArrived;

		private static unsafe void* _ResultReady;

		private static unsafe void* _ErrorEvent;

		private static DataProxy.FrameArrived _FrameArrivedHandler;

		private static DataProxy.MeasDataReady _MeasDataReadyHandler;

		private static UserResponseRequested _UserResponseReq;

		private static ProgramMessageReceived _ProcessProgrMesg;

		private static LateralCalibrationMarkerPositionsAvailable _LateralCalibMarkersMesg;

		private static InterfaceCalibrationStepRequested _InterfaceCalibStepReq;

		private static MultMeasureNumberUpdated _MultipleMeasurementNumberUpdated;

		private static DetectedScanRangeAvailable _DetectedScanRangeAvailable;

		private static PositioningStatusNotificationAvailable _PositioningStatusNotificationAvailable;

		/// <summary>
		/// Per-instance result buffer. The Result properties return the array reference itself, not
		/// a copy.
		/// </summary>
		private float[] _heightData;

		private float[] _qualityData;

		private byte[] _intensityData;

		private uint _columns;

		private uint _rows;

		private double _offset;

		private byte[] _imgData;

		private static unsafe void* _ScanRangeDetectedFCI;

		private static unsafe void* _InterfaceCalibrationUpdateFCI;

		private static unsafe void* _LateralMArkersAvailableFCI;

		private static unsafe void* _PositioningStatusNotificationFunctionCallerInfo;

		/// <summary>
		/// Readonly, so it can only be assigned in a constructor or an initializer; ErrorMap hands
		/// out this same map.
		/// </summary>
		private readonly CloneableUintStringMap _ErrorMap;
	}
}
