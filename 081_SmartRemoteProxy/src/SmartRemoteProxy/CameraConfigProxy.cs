/*
 * Sends camera configuration queries and commands to the device and hands the replies back as out
 * values. Every method locks the inherited m_Lock, fills the single m_CameraConfigRequest with a
 * Get or Set and a value type, places it in the inherited m_WLIRequest as CConfReq, calls
 * SendRequestAndGetResponse, and then reads fields from m_WLIResponse.CConfResp. Because one
 * request message is reused, any field a method does not overwrite keeps the value left by an
 * earlier call. The obsolete methods forward to their replacements, and SetCameraAOI calls
 * GetCameraAOI first so that it can skip a Set when the area of interest is unchanged.
 */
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
{   /// <summary>	
    /// Config/CameraConfigProxy
    /// </summary>
    /// <remarks>	
    /// This is the visual class definition of WhiteLight Interferometer (WLI) Camera config service. 
    /// Methods declared in this class help in acquiring camera parameters like image size, gain, etc.
    /// </remarks>
    public class CameraConfigProxy : ProxyBase
    {
        /// <summary>
        /// Protobuf CameraConfigRequest message instance.
        /// </summary>
        private CameraConfigRequest m_CameraConfigRequest;

        /// <summary>
        /// Default Constructor for CameraConfigProxy
        /// </summary>
        public CameraConfigProxy() : base(WLIResponse.ResponseOneofCase.CConfResp)
        {
            // One request message is created per proxy and reused by every call, so Value,
            // AOIParametersMsg and similar fields set by one call stay in place for the next
            // unless that call overwrites them.
            m_CameraConfigRequest = new CameraConfigRequest();
        }

        /// <summary>
        /// Obtains the size of the current camera image size.
        /// </summary>
        [Obsolete("GetImageSize() is obsolete, please use GetCameraImageSize() instead.")]
        public void GetImageSize(out uint columns, out uint rows)
        {
            // The old columns/rows names map to width and height in the same order as
            // GetCameraImageSize.
            GetCameraImageSize(out columns, out rows);
        }

        /// <summary>
        /// Obtains the size of the current camera image size.
        /// </summary>
        public void GetCameraImageSize(out uint pImageWidth_p, out uint pImageHeight_p)
        {
            // The lock keeps another thread from replacing the shared request or response between
            // setting the fields here and reading the reply below.
            lock (m_Lock)
            {
                pImageWidth_p = 0;
                pImageHeight_p = 0;
                // Get plus ImgSize asks for the current image size; GetCameraImageFullSize sends
                // the same Get with ImgFullsize and reads the reply from the same ImgSize message.
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.ImgSize;

                ImgSize imgsize = new ImgSize();
                imgsize = m_CameraConfigRequest.ImgSizeMsg;
                // Placing the shared request in the envelope is what SendRequestAndGetResponse
                // transmits, so this assignment must come after both selector fields are set.
                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();
                // The size is read only after the round trip; COLUMNS becomes the width and ROWS
                // the height.
                imgsize = m_WLIResponse.CConfResp.ImgSizeMsg;

                pImageWidth_p = imgsize.COLUMNS;
                pImageHeight_p = imgsize.ROWS;

            }
        }

        /// <summary>
        /// Obtains the maximum image size of the camera.
        /// </summary>
        public void GetCameraImageFullSize(out uint pMaxImageWidth_p, out uint pMaxImageHeight_p)
        {
            lock (m_Lock)
            {
                pMaxImageWidth_p = 0;
                pMaxImageHeight_p = 0;
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                // ImgFullsize selects the camera's maximum image size rather than the current one,
                // while the reply is still decoded from ImgSizeMsg.
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.ImgFullsize;

                ImgSize imgsize = new ImgSize();
                imgsize = m_CameraConfigRequest.ImgSizeMsg;
                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();
                imgsize = m_WLIResponse.CConfResp.ImgSizeMsg;

                pMaxImageWidth_p = imgsize.COLUMNS;
                pMaxImageHeight_p = imgsize.ROWS;

            }
        }

        [Obsolete("GetImageBPP() is obsolete, please use GetCameraImageColorDepthSettings() instead.")]
        public void GetImageBPP(out uint bpp, out uint rshift)
        {
            // Forwards unchanged, so bpp is the colour depth and rshift is the right shift from
            // the packed reply.
            GetCameraImageColorDepthSettings(out bpp, out rshift);
        }

        /// <summary>
        /// Gets the number of bits per pixel used by the camera for live and measurement image data.
        /// </summary>
        /// <remarks>
        /// Also might indicate whether an additional right shift to each pixel value is required to normalize the values to 8-bit.
        /// </remarks>
        public void GetCameraImageColorDepthSettings( out uint pImageColorDepth_p,out uint p16BitTo8BitConversionRightShift_p)
        {
            lock (m_Lock)
            {
                pImageColorDepth_p = 0;
                p16BitTo8BitConversionRightShift_p = 0;
                uint value_set = 0;

                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                // Bpp returns one packed number that holds both outputs.
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.Bpp;

                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();
                value_set = m_WLIResponse.CConfResp.ValueSet;
                value_set.ToString();
                // The reply packs depth times 1000 plus the shift; for example, a ValueSet of
                // 12004 gives 12004 / 1000 = 12 bits of depth and 12004 % 1000 = 4 for the right
                // shift.
                pImageColorDepth_p = (uint)value_set / 1000;
                // Because the shift is taken modulo 1000, only shifts from 0 to 999 survive the
                // packing, and the depth is whatever remains above that.
                p16BitTo8BitConversionRightShift_p = value_set % 1000;
            }
        }

        /// <summary>
        /// Clears the frame buffer of the camera.
        /// </summary>
        public void ClearFrameBuffer()
        {
            lock (m_Lock)
            {
                // Clearing is sent as a Set of ClearFrameBuffer, and no reply field is read
                // afterwards.
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Set;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.ClearFrameBuffer;
                // Value is written explicitly because the reused request may still hold a Value
                // from an earlier Set such as gain or exposure.
                m_CameraConfigRequest.Value = 1;



                m_WLIRequest.CConfReq = m_CameraConfigRequest;
                SendRequestAndGetResponse();
            }
        }


        /// <summary>
        /// Sets whether the camera should used for live imaging.
        /// </summary>
        [Obsolete("EnableLiveImaging() is obsolete, please use ChangeLiveImagingStatus() instead.",true)]
        public void EnableLiveImaging()
        {
        }



        /// <summary>
        /// Sets whether the camera should used for live imaging.
        /// </summary>
        /// <param name="LiveImagingStatus_p">True if the camera used for live images.</param>

        public void ChangeLiveImagingStatus(bool LiveImagingStatus_p)
        {
            lock (m_Lock)
            {
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Set;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.LiveImage;
                // The boolean is sent as 1 for on and 0 for off, and both branches write Value so
                // that no earlier value is reused.
                if (LiveImagingStatus_p)
                {
                    m_CameraConfigRequest.Value = 1;
                }
                else
                {
                    m_CameraConfigRequest.Value = 0;
                }

                m_WLIRequest.CConfReq = m_CameraConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        [Obsolete("GetCameraGainRange() is obsolete, please use GetCameraGainValuesRange() instead.")]
        public void GetCameraGainRange(out uint gain_min, out uint gain_max)
        {
            // Forwards unchanged, with the minimum first and the maximum second.
            GetCameraGainValuesRange(out gain_min, out gain_max);
        }

        /// <summary>
        /// Gets the limits of the camera gain settings.
        /// </summary>
        public void GetCameraGainValuesRange(out uint pMinimumGain_p, out uint pMaximumGain_p)
        {
            lock (m_Lock)
            {
                pMinimumGain_p = 0;
                pMaximumGain_p = 0;

                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                // GainRange replies with a two-element list in RepeatedUInt32Value rather than in
                // ValueSet.
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.GainRange;
                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();

                // Index 0 is the minimum and index 1 the maximum; if the reply holds fewer than
                // two entries, the RepeatedField indexer throws ArgumentOutOfRangeException.
                pMinimumGain_p = m_WLIResponse.CConfResp.RepeatedUInt32Value[0];
                pMaximumGain_p = m_WLIResponse.CConfResp.RepeatedUInt32Value[1];
            }
        }

        /// <summary>
        /// Gets the currently set camera gain.
        /// </summary>
        public void GetCameraGain( out uint pGain_p)
        {
            lock (m_Lock)
            {
                pGain_p = 0;

                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.Gain;
                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();
                // A Get of Gain returns the current value in ValueSet, the same field the colour
                // depth query uses.
                pGain_p = m_WLIResponse.CConfResp.ValueSet;
            }
        }

        /// <summary>
        /// Sets the camera gain.
        /// </summary>
        public void SetCameraGain(uint Gain_p)
        {
            lock (m_Lock)
            {
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Set;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.Gain;
                // The gain is sent as given, and no check against the limits from
                // GetCameraGainValuesRange is made in this method.
                m_CameraConfigRequest.Value = Gain_p;

                m_WLIRequest.CConfReq = m_CameraConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        [Obsolete("GetCameraExposureRange() is obsolete, please use GetCameraExposureValuesRange() instead.")]
        public void GetCameraExposureRange(out uint exposure_min, out uint exposure_max)
        {
            // Forwards unchanged, with the minimum first and the maximum second.
            GetCameraExposureValuesRange(out exposure_min, out exposure_max);
        }

        /// <summary>
        /// Gets the limits of the camera exposure settings.
        /// </summary>
        public void GetCameraExposureValuesRange(out uint pMinimumExposure_p, out uint pMaximumExposure_p)
        {
            lock (m_Lock)
            {
                pMinimumExposure_p = 0;
                pMaximumExposure_p = 0;

                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.ExposureRange;
                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();

                // Same layout as the gain range: index 0 is the minimum and index 1 the maximum,
                // read from RepeatedUInt32Value.
                pMinimumExposure_p = m_WLIResponse.CConfResp.RepeatedUInt32Value[0];
                pMaximumExposure_p = m_WLIResponse.CConfResp.RepeatedUInt32Value[1];
            }
        }

        /// <summary>
        /// Gets the currently set camera exposure.
        /// </summary>
        public void GetCameraExposure(out uint pExposure_p)
        {
            lock (m_Lock)
            {
                pExposure_p = 0;

                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.Exposure;
                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();

                // The current exposure comes back in ValueSet, as for the gain.
                pExposure_p = m_WLIResponse.CConfResp.ValueSet;
            }
        }

        /// <summary>
        /// Sets the camera exposure.
        /// </summary>
        public void SetCameraExposure(uint Exposure_p)
        {
            lock (m_Lock)
            {
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Set;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.Exposure;
                // The exposure is sent as given, and no check against the limits from
                // GetCameraExposureValuesRange is made in this method.
                m_CameraConfigRequest.Value = Exposure_p;

                m_WLIRequest.CConfReq = m_CameraConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Gets the camera AOI settings.
        /// </summary>
        public void GetCameraAOI(out uint rImageAOIXOffset_p, out uint rImageAOIYOffset_p, out uint rImageAOIWidth_p,out uint rImageAOIHeight_p)
        {
            lock (m_Lock)
            {
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                // AoiParameter is the same value type SetCameraAOI uses with Set, so the get and
                // the set refer to the same four values.
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.AoiParameter;

                AOIParameters aoi_params = new AOIParameters();

                aoi_params = m_CameraConfigRequest.AOIParametersMsg;

                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();

                // All four out values are taken from the reply, so none are pre-set to zero as in
                // the other getters; they are assigned only after the round trip.
                aoi_params = m_WLIResponse.CConfResp.AOIParametersMsg;

                rImageAOIXOffset_p = aoi_params.AOIXOFFSET;
                rImageAOIYOffset_p = aoi_params.AOIYOFFSET;
                rImageAOIWidth_p = aoi_params.AOIWIDTH;
                rImageAOIHeight_p = aoi_params.AOIHEIGHT;

            }
        }

        /// <summary>
        /// Returns the step sizes for the offsets and dimensions, plus the minimum and maximum
        /// width and height, which a caller can use to choose values for SetCameraAOI.
        /// </summary>
        public void GetCameraAOISettingLimits(out uint rAOIXOffsetIncrement_p, out uint rAOIYOffsetIncrement_p, out uint rAOIWidthIncrement_p, out uint rAOIHeightIncrement_p, out uint rAOIWidthMinimum_p, out uint rAOIWidthMaximum_p, out uint rAOIHeightMinimum_p, out uint rAOIHeightMaximum_p)
        {
            lock (m_Lock)
            {
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                // AoiSettings selects the limits message, which is different from the AoiParameter
                // message that holds the current offsets and size.
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.AoiSettings;

                AOISettings aoi_settings = new AOISettings();

                aoi_settings = m_CameraConfigRequest.AOISettingsMsg;

                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();

                // The eight values are copied from the reply in the same order as the out
                // parameters: four increments first, then the minimum and maximum width, then the
                // minimum and maximum height.
                aoi_settings = m_WLIResponse.CConfResp.AOISettingsMsg;

                rAOIXOffsetIncrement_p = aoi_settings.AOIXOFFSETINCREMENT;
                rAOIYOffsetIncrement_p = aoi_settings.AOIYOFFSETINCREMENT;
                rAOIWidthIncrement_p = aoi_settings.AOIWIDTHINCREMENT;
                rAOIHeightIncrement_p = aoi_settings.AOIHEIGHTINCREMENT;
                rAOIWidthMinimum_p = aoi_settings.AOIWIDTHMINIMUM;
                rAOIWidthMaximum_p = aoi_settings.AOIWIDTHMAXIMUM;
                rAOIHeightMinimum_p = aoi_settings.AOIHEIGHTMINIMUM;
                rAOIHeightMaximum_p = aoi_settings.AOIHEIGHTMAXIMUM;
            }
        }



        /// <summary>
        /// Sets the camera AOI settings.
        /// </summary>
        public void SetCameraAOI(uint ImageAOIXOffset_p, uint ImageAOIYOffset_p, uint ImageAOIWidth_p, uint ImageAOIHeight_p)
        {
            uint CurrImageAOIXOffset_p, CurrImageAOIYOffset_p, CurrImageAOIWidth_p, CurrImageAOIHeight_p;

            // This call takes and releases the lock on its own, before the lock below is taken for
            // the Set.
            GetCameraAOI(out CurrImageAOIXOffset_p, out CurrImageAOIYOffset_p, out CurrImageAOIWidth_p, out CurrImageAOIHeight_p);

            // When all four requested values equal the current ones, the method returns without
            // sending a Set, so an unchanged AOI costs one round trip instead of two.
            if
                (
                CurrImageAOIXOffset_p == ImageAOIXOffset_p &&
                CurrImageAOIYOffset_p == ImageAOIYOffset_p &&
                CurrImageAOIWidth_p == ImageAOIWidth_p &&
                CurrImageAOIHeight_p == ImageAOIHeight_p
                )
                return;

            lock (m_Lock)
            {
                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Set;
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.AoiParameter;


                // A fresh parameters message is filled with all four values, so no field from an
                // earlier AOI reaches the device.
                AOIParameters aoi_params = new AOIParameters();

                aoi_params.AOIXOFFSET = ImageAOIXOffset_p;
                aoi_params.AOIYOFFSET = ImageAOIYOffset_p;
                aoi_params.AOIWIDTH = ImageAOIWidth_p;
                aoi_params.AOIHEIGHT = ImageAOIHeight_p;

                // The new message stays attached to the shared request after this call and is
                // still there when later requests are sent.
                m_CameraConfigRequest.AOIParametersMsg = aoi_params;
                m_WLIRequest.CConfReq = m_CameraConfigRequest;


                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Gets the limits of the camera frame rate.
        /// </summary>
        public void GetCameraFrameRateValuesRange(out double pMinimumFrameRate_p, out double pMaximumFrameRate_p)
        {
            lock (m_Lock)
            {

                m_CameraConfigRequest.Getorset = CameraConfigRequest.Types.GetOrSet.Get;
                // FrameRateRange is the only query here whose limits arrive as doubles.
                m_CameraConfigRequest.TypeOfValue = CameraConfigRequest.Types.ValueType.FrameRateRange;

                m_WLIRequest.CConfReq = m_CameraConfigRequest;

                SendRequestAndGetResponse();

                // Index 0 is the minimum and index 1 the maximum, read from RepeatedDoubleValue
                // instead of the unsigned-integer list that the gain and exposure ranges use.
                pMinimumFrameRate_p = m_WLIResponse.CConfResp.RepeatedDoubleValue[0];
                pMaximumFrameRate_p = m_WLIResponse.CConfResp.RepeatedDoubleValue[1];
            }
        }

    }
}
