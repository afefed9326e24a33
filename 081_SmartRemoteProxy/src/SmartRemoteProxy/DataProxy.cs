using WLIRemote;
using System;
using System.Threading;
/// <summary>
/// Proxy namespace containing various  services which allow users to connect
/// to and disconnect from a profilemeter ( an industrial inspection device ) and 
/// to control various device parameters like lightning intensity and focus position.
/// 
/// Additionally it also provides services to user for  initiating measurement and custom data acquisition cycles of data like heights,
/// intensity and quality.
/// </summary>
namespace SmartRemoteProxy
{
    /// <summary>	
    /// DataAccess/DataProxy
    /// </summary>
    /// <remarks>	
    /// Proxy class to access image, height data etc from the device
    /// </remarks>
    public class DataProxy : ProxyBase
    {
        /// <summary>
        /// delegate for registering new frame notifications.
        /// </summary>
        public delegate void FrameArrived(object sender, ImgDataEventArgs e);

        /// <summary>
        /// Event declaration. An instance of the event handler must be created and added by the client for receiving live image data notification.
        /// </summary>
        /// <remarks>
        /// The client is responsible to check the status of the hardware to find the number of bpp used by the camera and accordingly receive and process the received data. 
        /// PClient can simply call SmartRemoteProxy::CameraConfigProxy::GetCameraImageColorDepthSettings() to find this information.
        /// 
        /// client should handle the frame received event and do the required processing to get to the image ( mono/color ) 
        /// </remarks>
        public event FrameArrived OnFrameArrived;

        /// <summary>
        /// delegate for notifying new measure data arrived.
        /// </summary>
        public delegate void MeasDataReady (object sender);

        /// <summary>
        /// Event declaration. An instance of the event handler must be created and added by the client for receiving measured frame data notification.
        /// </summary>
        /// <remarks>
        /// The client no need to handle the actual decoding of the compressed protobuf data.This is done internally. 
        /// If the client wants to receive the raw buffer to do the processing itself  ;) then dont create the event handler instance . 
        /// If the client has created the event handler then the processed data will not be available to the client.
        /// </remarks>
        public event MeasDataReady OnMeasDataReady;


        /// <summary>
        /// Timeout value for receiveing live image data. The default value is 20 secs.
        /// </summary>
        /// <remarks>
        /// Although the static frame data reception is almost instantaneous, for live image data this variable should be tweaked according to the achievable device frame rate tuned for the clients network. 
        /// As a minimum client should ensure atleast  one data packet/secs.
        /// </remarks>
        public int FrameReceiveTimeout = 20000;//20seconds

        /// <summary>
        /// Timeout value for receiveing measurement result data. The default value is 60 secs.
        /// </summary>
        public int MeasDataTimeout = 60000; //60 seconds

        private StreamDataInterface m_StreamDataInterface;
        private SingleDataInterface m_SingleDataInterface;

        private bool m_ImgDataReceived;

        private byte[] m_Data;

        /// <summary>
        /// Both interfaces are obtained through their Instance members, so every DataProxy
        /// subscribes to the same stream and single-data sources. Each new proxy adds its own
        /// handlers and nothing here removes them, so the interfaces keep every proxy alive that
        /// has ever been created.
        /// </summary>
        public DataProxy()
            : base(WLIResponse.ResponseOneofCase.DataResp)
        {
            m_StreamDataInterface = StreamDataInterface.Instance;
            m_SingleDataInterface = SingleDataInterface.Instance;

            m_StreamDataInterface.OnImgDataRecv += frame_recvd;
            m_SingleDataInterface.OnMeasDataReceived += meas_data_recvd;

            m_ImgDataReceived = false;
        }


        /// <summary>
        /// Enables device for streaming live image data.
        /// </summary>
        /// <remarks>Client is required to implement event handler function for handling live image data.</remarks>
        /// <exception cref="System.Exception">Thrown when an instance of the event handler instance has not been created. Enable live imaging is not possible.</exception>
        public void EnableLiveImgStream()
        {
            // The check comes before any request so that the device is never switched to live
            // imaging with nobody to receive the frames. The client has to subscribe to
            // OnFrameArrived before calling.
            if (OnFrameArrived == null)
            {
                throw new Exception("DataProxy : enableLiveImgStream : Error no frame_recvd handler registered ");
            }

            // Live imaging is switched on through the camera configuration first, and only then is
            // the stream requested. The stream request is sized from the image dimensions that the
            // camera reports at this moment.
            CameraConfigProxy cameraConfigProxy = new CameraConfigProxy();
            cameraConfigProxy.ChangeLiveImagingStatus(true);

            uint rows, columns;
            //get width and height
            cameraConfigProxy.GetCameraImageSize(out columns, out rows);

            DataRequest datarequest = new DataRequest();
            datarequest.TypeOfValue = DataRequest.Types.ValueType.LiveImageStream;
            datarequest.DataFieldsWidth = columns;
            datarequest.DataFieldsHeight = rows;
            

            // The stream interface keeps this request so that it knows the requested type and
            // frame dimensions when the streamed frames arrive.
            m_StreamDataInterface.RequestedData = datarequest;

            m_WLIRequest.DataReq = datarequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Stops device from streaming live image data.
        /// </summary>
        /// <remarks>Client is responsible to remove the event handler instance notifying the client of the arrival of frame data from the device.</remarks>
        public void DisableLiveImgStream()
        {
            // The flag is cleared before the stop request is sent, so a frame that arrives
            // afterwards sets it to true again.
            m_ImgDataReceived = false;
            CameraConfigProxy cameraConfigProxy = new CameraConfigProxy();
            cameraConfigProxy.ChangeLiveImagingStatus(false);

            DataRequest datarequest = new DataRequest();
            datarequest.TypeOfValue = DataRequest.Types.ValueType.StopStreaming;
            m_WLIRequest.DataReq = datarequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Obtains live image data from the sensor.
        /// </summary>
        /// <exception cref="ProxyDataTransferException">Thrown when an error occurs while communicating with the server instance.</exception>
        [Obsolete("GetFrame() is obsolete, please use GetCameraImageData() instead.")]
        public void GetFrame(out byte[] imageData)
        {
            GetCameraImageData(out imageData);
        }

        /// <summary>
        /// Obtains live image data from the sensor.
        /// </summary>
        /// <exception cref="ProxyDataTransferException">Thrown when an error occurs while communicating with the server instance.</exception>
        public void GetCameraImageData(out byte[] pImageData_p)
        {
            {
                pImageData_p = null;
                // The flag is reset before the request is sent so that a value left over from an
                // earlier call cannot satisfy the wait below. frame_recvd sets it when the image
                // arrives on the stream data link.
                m_ImgDataReceived = false;

                DataRequest datarequest = new DataRequest();
                datarequest.TypeOfValue = DataRequest.Types.ValueType.LiveImage;
               
                // As for the live stream, the stream interface receives the image only once it
                // holds a request.
                m_StreamDataInterface.RequestedData = datarequest;
                m_WLIRequest.DataReq = datarequest;
                SendRequestAndGetResponse();

                // This busy-waits on the calling thread for at most FrameReceiveTimeout
                // milliseconds, which is 20000 by default. The call is not made inside m_Lock.
                bool resp = SpinWait.SpinUntil(() => {return m_ImgDataReceived;}, FrameReceiveTimeout);

                if (resp == false) 
                {
                    // On a timeout the out parameter has already been set to null before the
                    // exception is thrown.
                    throw new ProxyDataTransferException("Error: No data received.");
                }

                pImageData_p = m_Data;
            }
        }

        /// <summary>
        /// Acquire the height and quality data for every <c>(x, y)</c> camera position on the current measurement.
        /// </summary>
        /// <remarks>
        /// The x and y refer to the camera image dimensions given by <see cref="CameraConfigProxy.GetCameraImageSize"/>.
        /// The height data is provided in the unit of <c>[nm], [32bit-float]</c> and
        /// the quality data is a confidence vale for the detected height of that point. It is given on a scale of <c>0 (uncorfirmed)</c> to <c>100 (very confirmed)</c>.
        /// </remarks>
        public void GetMeasurementResultData(out float[] pHeightData_p, out float[] pQualityData_p, uint pDataFieldsWidth_p, uint pDataFieldsHeight_p, out float pHeightDataOffset_p)
        {
            // The lock holds the shared request and response members constant from the send until
            // the copies are finished. Without it, another call on the same proxy could overwrite
            // m_WLIResponse in between.
            lock (m_Lock)
            {
                pHeightData_p = null;
                pQualityData_p = null;
                pHeightDataOffset_p = 0;

                var datarequest = new DataRequest();
                datarequest.TypeOfValue = DataRequest.Types.ValueType.GetMeasurementResultData;
                datarequest.DataFieldsWidth = pDataFieldsWidth_p;
                datarequest.DataFieldsHeight = pDataFieldsHeight_p;
                m_WLIRequest.DataReq = datarequest;

                SendRequestAndGetResponse();

                // The array lengths come from the response itself, not from the requested width
                // and height, so callers should check that Count equals width * height before
                // indexing.
                pHeightData_p = new float[m_WLIResponse.DataResp.HeightData.Count];
                pQualityData_p = new float[m_WLIResponse.DataResp.QualityData.Count];
                m_WLIResponse.DataResp.HeightData.CopyTo(pHeightData_p, 0);
                m_WLIResponse.DataResp.QualityData.CopyTo(pQualityData_p, 0);
                pHeightDataOffset_p = m_WLIResponse.DataResp.HeightDataOffset;
            }
        }

        /// <summary>
        /// Acquire the height and quality data for every <c>(x, y)</c> camera position on the current multi-layer measurement.
        /// </summary>
        /// <remarks>
        /// The x and y refer to the camera image dimensions given by <see cref="CameraConfigProxy.GetCameraImageSize"/>.
        /// The height data is provided in the unit of <c>[nm], [32bit-float]</c> and
        /// the quality data is a confidence vale for the detected height of that point. It is given on a scale of <c>0 (uncorfirmed)</c> to <c>100 (very confirmed)</c>.
        /// </remarks>
        public void GetMultiLayerMeasurementResultData(out float[] pHeightData_p, out float[] pQualityData_p, uint pDataFieldsWidth_p, uint pDataFieldsHeight_p, out float pHeightDataOffset_p)
        {
            lock (m_Lock)
            {
                pHeightData_p = null;
                pQualityData_p = null;
                pHeightDataOffset_p = 0;

                var datarequest = new DataRequest();
                datarequest.TypeOfValue = DataRequest.Types.ValueType.GetMultiLayerMeasurementResultData;
                datarequest.DataFieldsWidth = pDataFieldsWidth_p;
                datarequest.DataFieldsHeight = pDataFieldsHeight_p;
                m_WLIRequest.DataReq = datarequest;

                SendRequestAndGetResponse();

                pHeightData_p = new float[m_WLIResponse.DataResp.HeightData.Count];
                pQualityData_p = new float[m_WLIResponse.DataResp.QualityData.Count];
                m_WLIResponse.DataResp.HeightData.CopyTo(pHeightData_p, 0);
                m_WLIResponse.DataResp.QualityData.CopyTo(pQualityData_p, 0);
                pHeightDataOffset_p = m_WLIResponse.DataResp.HeightDataOffset;
            }
        }

        [Obsolete("GetSurfaceData() is obsolete, please use GetExtendedMeasurementResultData() instead.")]
        public void GetSurfaceData(out float[] height, out float[] quality, out byte[] reflectance, ref UInt32 columns, ref UInt32 rows, out float heightOffset)
        {
            GetExtendedMeasurementResultData(out height, out quality, out reflectance, columns, rows, out heightOffset);
        }


        /// <summary>
        /// Acquire the height, quality and reflectance data for every <c>(x, y)</c> camera position on the current measurement.
        /// </summary>
        /// <remarks>
        /// The x and y refer to the camera image dimensions given by <see cref="CameraConfigProxy.GetCameraImageSize"/>.
        /// The height data is provided in the unit of <c>[nm], [32bit-float]</c> and
        /// the quality data is a confidence vale for the detected height of that point. It is given on a scale of <c>0 (uncorfirmed)</c> to <c>100 (very confirmed)</c>.
        /// </remarks>
        public void GetExtendedMeasurementResultData(out float[] pHeightData_p, out float[] pQualityData_p, out byte[] pSurfaceIntensityData_p, uint pDataFieldsWidth_p, uint pDataFieldsHeight_p, out float pHeightDataOffset_p)
        {
            lock (m_Lock)
            {
                pHeightData_p = null;
                pQualityData_p = null;
                pSurfaceIntensityData_p = null;
                pHeightDataOffset_p = 0;

                var datarequest = new DataRequest();
                datarequest.TypeOfValue = DataRequest.Types.ValueType.GetExtendedMeasurementResultData ;
                datarequest.DataFieldsWidth = pDataFieldsWidth_p;
                datarequest.DataFieldsHeight = pDataFieldsHeight_p;
                m_WLIRequest.DataReq = datarequest;

                SendRequestAndGetResponse();


                pHeightData_p = new float[m_WLIResponse.DataResp.HeightData.Count];
                pQualityData_p = new float[m_WLIResponse.DataResp.QualityData.Count];
                m_WLIResponse.DataResp.HeightData.CopyTo(pHeightData_p, 0);
                m_WLIResponse.DataResp.QualityData.CopyTo(pQualityData_p, 0);

                uint[] pSurfaceIntensityData_u = new uint[m_WLIResponse.DataResp.IntensityData.Count];
                m_WLIResponse.DataResp.IntensityData.CopyTo(pSurfaceIntensityData_u, 0);

                // Each uint intensity value becomes 4 bytes in the platform's byte order. For
                // example, 1000 values produce a 4000-byte array.
                pSurfaceIntensityData_p = new byte[m_WLIResponse.DataResp.IntensityData.Count*4];
                // Buffer.BlockCopy counts in bytes, so the length passed here is the byte length
                // and not the element count.
                Buffer.BlockCopy(pSurfaceIntensityData_u, 0, pSurfaceIntensityData_p, 0, pSurfaceIntensityData_p.Length);
                pHeightDataOffset_p = m_WLIResponse.DataResp.HeightDataOffset;
            }
        }

        /// <summary>
        /// Acquire the height, quality and reflectance data for every <c>(x, y)</c> camera position on the current multi-layer measurement.
        /// </summary>
        /// <remarks>
        /// The x and y refer to the camera image dimensions given by <see cref="CameraConfigProxy.GetCameraImageSize"/>.
        /// The height data is provided in the unit of <c>[nm], [32bit-float]</c> and
        /// the quality data is a confidence vale for the detected height of that point. It is given on a scale of <c>0 (uncorfirmed)</c> to <c>100 (very confirmed)</c>.
        /// </remarks>
        public void GetMultiLayerExtendedMeasurementResultData(out float[] pHeightData_p, out float[] pQualityData_p, out byte[] pSurfaceIntensityData_p, uint pDataFieldsWidth_p, uint pDataFieldsHeight_p, out float pHeightDataOffset_p)
        {
            lock (m_Lock)
            {
                pHeightData_p = null;
                pQualityData_p = null;
                pSurfaceIntensityData_p = null;
                pHeightDataOffset_p = 0;

                var datarequest = new DataRequest();
                // This sends the multi-layer extended request type.
                datarequest.TypeOfValue = DataRequest.Types.ValueType.GetMultiLayerExtendedMeasurementResultData;
                datarequest.DataFieldsWidth = pDataFieldsWidth_p;
                datarequest.DataFieldsHeight = pDataFieldsHeight_p;
                m_WLIRequest.DataReq = datarequest;

                SendRequestAndGetResponse();


                pHeightData_p = new float[m_WLIResponse.DataResp.HeightData.Count];
                pQualityData_p = new float[m_WLIResponse.DataResp.QualityData.Count];
                m_WLIResponse.DataResp.HeightData.CopyTo(pHeightData_p, 0);
                m_WLIResponse.DataResp.QualityData.CopyTo(pQualityData_p, 0);

                uint[] pSurfaceIntensityData_u = new uint[m_WLIResponse.DataResp.IntensityData.Count];
                m_WLIResponse.DataResp.IntensityData.CopyTo(pSurfaceIntensityData_u, 0);

                pSurfaceIntensityData_p = new byte[m_WLIResponse.DataResp.IntensityData.Count * 4];
                Buffer.BlockCopy(pSurfaceIntensityData_u, 0, pSurfaceIntensityData_p, 0, pSurfaceIntensityData_p.Length);
                pHeightDataOffset_p = m_WLIResponse.DataResp.HeightDataOffset;
            }
        }

        /// <summary>
        /// This runs on whatever thread the stream interface raises its event on, so OnFrameArrived
        /// handlers execute on that thread as well.
        /// </summary>
        private void frame_recvd(object sender, ImgDataEventArgs e)
        {
            m_Data = e.data;
            m_ImgDataReceived = true;

            // The event is read twice without a local copy. If a handler is removed between the
            // null check and the call, the call can throw.
            if (OnFrameArrived != null)
            {
                OnFrameArrived(this, e);
            }
        }

        private void meas_data_recvd(object sender)
        {
            // The null-conditional invoke reads the event field only once, so a subscriber that
            // unsubscribes concurrently cannot cause a null call.
            OnMeasDataReady?.Invoke(this);
        }

    }
}
