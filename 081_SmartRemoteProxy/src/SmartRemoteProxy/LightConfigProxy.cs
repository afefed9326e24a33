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
    /// Config/LightConfigProxy
    /// </summary>
    /// <remarks>	
    /// This is the visual class definition of WhiteLight Interferometer (WLI) measurement WLI Light Conf service.
    /// Methods declared in this class help in acquiring light parameters like luminous intensity, coherence length, etc.
    /// </remarks>
    public class LightConfigProxy : ProxyBase
    {
        /// <summary>
        /// Protobuf LightConfigRequest message instance.
        /// </summary>
        private LightConfigRequest m_LightConfigRequest;
        
        /// <summary>
        /// Default Constructor for LightConfigProxy
        /// </summary>
        public LightConfigProxy() : base(WLIResponse.ResponseOneofCase.LightConfResp)
        {
            // Calls on this proxy reuse this one request message. Value keeps whatever
            // SetLuminousIntensity last wrote into it and is sent again with the Get requests that
            // follow.
            m_LightConfigRequest = new LightConfigRequest();
        }



        /// <summary>
        /// Gets the limits of the luminous intensity setting of the light source.
        /// </summary>
        [Obsolete("GetLightingIntensityRange() is obsolete, please use GetLuminousIntensityValuesRange() instead.")]
        public void GetLightingIntensityRange(out uint minIntensity, out uint maxIntensity)
        {
            GetLuminousIntensityValuesRange(out minIntensity, out maxIntensity);
        }

        /// <summary>
        /// Gets the limits of the luminous intensity setting of the light source.
        /// </summary>
        public void GetLuminousIntensityValuesRange(out uint pMinimumLuminousIntensity_p, out uint pMaximumLuminousIntensity_p)
        {
            // The range takes two round trips, one for the minimum and one for the maximum. The
            // lock keeps another locked call from replacing m_WLIResponse between the send and the
            // read of each value.
            lock (m_Lock)
            {
                pMinimumLuminousIntensity_p = 0;
                pMaximumLuminousIntensity_p = 0;

                m_LightConfigRequest.Getorset = LightConfigRequest.Types.GetOrSet.Get;
                m_LightConfigRequest.TypeOfValue = LightConfigRequest.Types.ValueType.MinIntensity;
                m_WLIRequest.LightConfReq = m_LightConfigRequest;
                SendRequestAndGetResponse();

                pMinimumLuminousIntensity_p = m_WLIResponse.LightConfResp.Value;

                m_LightConfigRequest.Getorset = LightConfigRequest.Types.GetOrSet.Get;
                m_LightConfigRequest.TypeOfValue = LightConfigRequest.Types.ValueType.MaxIntensity;
                m_WLIRequest.LightConfReq = m_LightConfigRequest;
                SendRequestAndGetResponse();

                pMaximumLuminousIntensity_p = m_WLIResponse.LightConfResp.Value;
            }
        }

        /// <summary>
        /// Gets the luminous intensity of the light source.
        /// </summary>
        public void GetLuminousIntensity(out uint pLuminousIntensity_p)
        {
            // Unlike the range query, this method and the other single-value calls in this class
            // run without m_Lock. Concurrent calls on the same instance can therefore overwrite
            // the shared request or response.
            pLuminousIntensity_p = 0;

            m_LightConfigRequest.Getorset = LightConfigRequest.Types.GetOrSet.Get;
            m_LightConfigRequest.TypeOfValue = LightConfigRequest.Types.ValueType.CurrentIntensity;

            m_WLIRequest.LightConfReq = m_LightConfigRequest;

            SendRequestAndGetResponse();

            pLuminousIntensity_p = m_WLIResponse.LightConfResp.Value;
        }

        /// <summary>
        /// Sets the luminous intensity of the light source.
        /// </summary>
        public void SetLuminousIntensity(uint LuminousIntensity_p)
        {
            m_LightConfigRequest.Getorset = LightConfigRequest.Types.GetOrSet.Set;
            m_LightConfigRequest.TypeOfValue = LightConfigRequest.Types.ValueType.CurrentIntensity;
            m_LightConfigRequest.Value = LuminousIntensity_p;

            m_WLIRequest.LightConfReq = m_LightConfigRequest;

            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Gets the coherence length of the light source.
        /// </summary>
        public void GetCoherenceLength(out int pCoherenceLength_p)
        {
            pCoherenceLength_p = 0;

            m_LightConfigRequest.Getorset = LightConfigRequest.Types.GetOrSet.Get;
            m_LightConfigRequest.TypeOfValue = LightConfigRequest.Types.ValueType.CoherenceLength;

            m_WLIRequest.LightConfReq = m_LightConfigRequest;

            SendRequestAndGetResponse();

            // The coherence length is read from IntValue as a signed number, while the intensities
            // come from the unsigned Value field.
            pCoherenceLength_p = m_WLIResponse.LightConfResp.IntValue;
        }
    }
}
