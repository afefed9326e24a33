using System;
using WLIRemote;

/// <summary>
/// Proxy namespace containing various  services which allow users to connect
/// to and disconnect from a profilemeter (an industrial inspection device ) and 
/// to control various device parameters like lightning intensity and focus position.
/// 
/// Additionally it also provides services to user for  initiating measurement and custom data acquisition cycles of data like heights,
/// intensity and quality.
/// </summary>

namespace SmartRemoteProxy
{
    /// <summary>	
    /// Config/liveParameterProxy
    /// </summary>
    /// <remarks>	
    /// This is the visual class definition of WhiteLight Interferometer (WLI) measurement live parameter service.
    /// Methods declared in this class help in acquiring various parameters like lightning intensity, position, etc
    /// </remarks>
    [Obsolete("LiveParameterProxy will be removed in future releases. Please use the functions in the corresponding proxy's.")]
    public class LiveParameterProxy : ProxyBase
    {
        /// <summary>
        /// Protobuf LiveParameterRequest message instance.
        /// </summary>
        private LiveParameterRequest m_LiveParameterRequest;

        /// <summary>
        /// Default Constructor for LiveParameterProxy
        /// </summary>
        public LiveParameterProxy() : base(WLIResponse.ResponseOneofCase.LiveParameterResp)
        {
            // All calls on this proxy share one request message, so a Value set by an earlier Set
            // request is still in the message when a later Get request is sent.
            m_LiveParameterRequest = new LiveParameterRequest();
        }



        /// <summary>
        /// Gets current measurement light intensity.
        /// </summary>
        /// <param name="intensity">Contains measurement light intensity if service call is succcessful.</param>
        [Obsolete("GetLightingIntensity() is obsolete, please use LightConfigProxy->GetLuminousIntensity() instead.")]
        public void GetLightingIntensity(out uint intensity)
        {
            m_LiveParameterRequest.Getorset = LiveParameterRequest.Types.GetOrSet.Get;
            m_LiveParameterRequest.RequestedParameter = LiveParameterRequest.Types.Parameter.Lightvalue;

            m_WLIRequest.LiveParameterReq = m_LiveParameterRequest;

            SendRequestAndGetResponse();

            // The returned ValueSet is cast to uint. A negative or fractional value does not
            // survive that conversion unchanged.
            intensity = (uint)m_WLIResponse.LiveParameterResp.ValueSet;
        }

        /// <summary>
        ///  Sets the current measurement light intensity.
        /// </summary>
        /// <param name="intensity">New light intensity to apply for measurement.</param>
        /// <remarks>Set the intensity to zero further disable the ringlight</remarks>
        [Obsolete("SetLightingIntensity() is obsolete, please use LightConfigProxy->SetLuminousIntensity() instead.")]
        public void SetLightingIntensity(uint intensity)
        {
            m_LiveParameterRequest.Getorset = LiveParameterRequest.Types.GetOrSet.Set;
            m_LiveParameterRequest.RequestedParameter = LiveParameterRequest.Types.Parameter.Lightvalue;

            m_LiveParameterRequest.Value = intensity;

            m_WLIRequest.LiveParameterReq = m_LiveParameterRequest;
            SendRequestAndGetResponse();
        }



        /// <summary>
        /// Gets the current Zpos of focusing stage
        /// </summary>
        /// <param name="zpos">macro objective's <c>Zpos </c> contains position value  if service call is succcessful</param>
        [Obsolete("GetZpos() is obsolete, please use ScanDeviceConfigProxy->GetScanPosition() instead.")]
        public void GetZpos(out double zpos)
        {
            m_LiveParameterRequest.Getorset = LiveParameterRequest.Types.GetOrSet.Get;
            m_LiveParameterRequest.RequestedParameter = LiveParameterRequest.Types.Parameter.Zposition;

            m_WLIRequest.LiveParameterReq = m_LiveParameterRequest;

            SendRequestAndGetResponse();

            // The Z position is read from the same ValueSet field that the light intensity uses,
            // and it is passed on as a double without conversion.
            zpos = m_WLIResponse.LiveParameterResp.ValueSet;
        }

        /// <summary>
        /// Moves the focusing stage
        /// </summary>
        /// <param name="zpos">zpos to which focus to be adjusted.</param>
        [Obsolete("GetZpos() is obsolete, please use ScanDeviceConfigProxy->MoveToScanPosition() instead.")]
        public void GotoZpos(double zpos)
        {
            m_LiveParameterRequest.Getorset = LiveParameterRequest.Types.GetOrSet.Set;
            m_LiveParameterRequest.RequestedParameter = LiveParameterRequest.Types.Parameter.Zposition;
            m_LiveParameterRequest.Value = zpos;

            m_WLIRequest.LiveParameterReq = m_LiveParameterRequest;
            SendRequestAndGetResponse();
        }


        /// <summary>
        /// starts the measurement.
        /// </summary>
        /// <remarks>
        /// The user must set the native bin size prior to invoke this method, if not defaults will be considered for finding the Z-range.
        /// After receiving the request, the device will start the measurement, analyse and return back result.
        /// </remarks>
        [Obsolete("Measure() is obsolete, please use MeasurementConfigProxy->ExecuteMeasurementProcedure() instead.")]
        public void Measure()
        {

            m_LiveParameterRequest.Getorset = LiveParameterRequest.Types.GetOrSet.Set;
            m_LiveParameterRequest.RequestedParameter = LiveParameterRequest.Types.Parameter.StartMeasure;
            // The value 1 acts as a trigger for the StartMeasure parameter. Measure returns as
            // soon as SendRequestAndGetResponse returns; it does not wait for measurement results.
            m_LiveParameterRequest.Value = 1;
            m_WLIRequest.LiveParameterReq = m_LiveParameterRequest;

            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Stops a measurement on the current device
        /// </summary>
        [Obsolete("BreakMeasure() is obsolete, please use MeasurementConfigProxy->CancelMeasurementProcedure() instead.")]
        public void BreakMeasure()
        {
            m_LiveParameterRequest.Getorset = LiveParameterRequest.Types.GetOrSet.Set;
            m_LiveParameterRequest.RequestedParameter = LiveParameterRequest.Types.Parameter.BreakMeasure;
            // BreakMeasure uses the same trigger value of 1 with the BreakMeasure parameter.
            m_LiveParameterRequest.Value = 1;
            m_WLIRequest.LiveParameterReq = m_LiveParameterRequest;

            SendRequestAndGetResponse();
        }
    }
}
