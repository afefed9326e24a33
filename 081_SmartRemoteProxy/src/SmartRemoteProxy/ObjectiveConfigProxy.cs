using System;
namespace SmartRemoteProxy
{
    /// <summary>
    /// lens configuration class
    /// </summary>
    public class ObjectiveConfigProxy : ProxyBase
    {
        /// <summary>
        /// One request object per instance is reused for every call, so fields set by an earlier
        /// call stay set unless overwritten; calls that leave Value unset send whatever the last
        /// caller put there.
        /// </summary>
        private readonly WLIRemote.ObjectiveConfigRequest m_ObjectiveConfigRequest;

        /// <summary>
        /// constructor for lensconfigipc class.
        /// </summary>
        public ObjectiveConfigProxy() : base(WLIRemote.WLIResponse.ResponseOneofCase.ObjConfResp)
        {
            // Base is told to expect ObjConfResp, so any other response case arriving for this
            // proxy raises ProxyDataTransferException.
            m_ObjectiveConfigRequest = new WLIRemote.ObjectiveConfigRequest();
        }

        // Obsolete, old method names
        [Obsolete("GetSupportedLensNumber() is obsolete, please use GetSupportedObjectivesNumber() instead.", false)]
        public void GetSupportedLensNumber(out uint lensnrb)
        {
            // Kept only as a forwarding alias; behaviour lives in GetSupportedObjectivesNumber.
            GetSupportedObjectivesNumber(out lensnrb);
        }

        /// <summary>
        /// Returns the number of supported Objectives.
        /// </summary>
        /// <param name="pSupportedObjectivesNumber_p">The points to the number of supported Objectives.</param>
        public void GetSupportedObjectivesNumber(out UInt32 pSupportedObjectivesNumber_p)
        {
            // The out value must be assigned before the call can throw, so callers that catch a
            // server error still see 0 here.
            pSupportedObjectivesNumber_p = 0;

            // Get with Lensnumber carries no Value of its own; the server answer comes back in
            // ValueSet.
            m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
            m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensnumber;

            m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
            // Throws on a server error response or on a response of the wrong case; the read below
            // runs only after a matching response.
            SendRequestAndGetResponse();
            pSupportedObjectivesNumber_p = m_WLIResponse.ObjConfResp.ValueSet;
        }

        /// <summary>
        /// Selects an objective identified by supplied objective ID.
        /// </summary>
        [Obsolete("SelectLens() is obsolete, please use SelectObjective() instead.", false)]
        public void SelectLens(uint lens_idx)
        {
            SelectObjective(lens_idx);
        }

        /// <summary>
        /// Selects an objective identified by supplied objective ID.
        /// </summary>
        /// <param name="ObjectiveID_p">Objective ID.</param>
        public void SelectObjective(UInt32 ObjectiveID_p)
        {
            // Set with Selectlens passes the objective ID in Value; no response field is read,
            // success is only the absence of an exception.
            m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Set;
            m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.Selectlens;
            m_ObjectiveConfigRequest.Value = ObjectiveID_p;

            m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Returns information about the current selected objective.
        /// </summary>
        [Obsolete("GetSelectedLensID() is obsolete, please use GetObjectiveID() instead.", false)]
        public void GetSelectedLensID(out uint lensid)
        {
            GetObjectiveID(out lensid);
        }

        /// <summary>
        /// Returns information about the current selected objective.
        /// </summary>
        /// <param name="pObjectiveID_p">ID of the currently selected objective.</param>
        public void GetObjectiveID(out UInt32 pObjectiveID_p)
        {
            // Defaults to 0 so the out parameter is assigned even when the request throws.
            pObjectiveID_p = 0;

            m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
            m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensid;

            m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
            SendRequestAndGetResponse();
            // The ID comes back in the unsigned ValueSet field, the same field used for the
            // objective count.
            pObjectiveID_p = m_WLIResponse.ObjConfResp.ValueSet;
        }

        [Obsolete("GetLensName() is obsolete, please use GetObjectiveName() instead.", false)]
        public void GetLensName(uint lensidx, out String lens_name)
        {
            GetObjectiveName(lensidx, out lens_name);
        }

        /// <summary>
        /// Returns the name of the objective with the given ID.
        /// </summary>
        /// <param name="ObjectiveID_p">ID of the objective.</param>
        public void GetObjectiveName(UInt32 ObjectiveID_p, out String ObjectiveName_p)
        {
            // Empty string is the default seen if the request throws before the name is read.
            ObjectiveName_p = "";

            m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
            m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.Lensname;
            // Value selects which objective to name, not necessarily the selected one.
            m_ObjectiveConfigRequest.Value = ObjectiveID_p;

            m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
            SendRequestAndGetResponse();
            // Names come back in the string field SValueSet rather than ValueSet.
            ObjectiveName_p = m_WLIResponse.ObjConfResp.SValueSet;
        }


        /// <summary>
        /// Gets metric resolution of current objective in x and y directions, as pixel-to-micrometer-ratio.
        /// </summary>
        /// <param name="x_res">The metric resolution in the x direction, in microns.</param>
        /// <param name="y_res">The metric resolution in the y direction, in microns.</param>
        [Obsolete("GetResolution() is obsolete, please use GetMetricResolution() instead.", false)]
        public void GetResolution(out double x_res, out double y_res)
        {
            GetMetricResolution(out x_res, out y_res);
        }

        /// <summary>
        /// Gets metric resolution of current objective in x and y directions, as pixel-to-micrometer-ratio.
        /// </summary>
        /// <param name="pXMetricResolution_p">The metric resolution in the x direction, in microns.</param>
        /// <param name="pYMetricResolution_p">The metric resolution in the y direction, in microns.</param>
        public void GetMetricResolution(out double pXMetricResolution_p, out double pYMetricResolution_p)
        {
            // Held across both round trips so no other proxy call can interleave between the X and
            // Y reads; the lock is static and shared by every proxy, and re-entrant for the nested
            // lock in SendRequestAndGetResponse.
            lock (m_Lock)
            {
                pXMetricResolution_p = 0;
                pYMetricResolution_p = 0;

                m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
                m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.Xresolution;

                m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
                SendRequestAndGetResponse();
                // DValueSet is read before the next request clears the response, so X must be
                // copied out here.
                pXMetricResolution_p = m_WLIResponse.ObjConfResp.DValueSet;


                // A second full round trip is needed because one request returns only one double.
                m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
                m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.Yresolution;

                m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
                SendRequestAndGetResponse();
                pYMetricResolution_p = m_WLIResponse.ObjConfResp.DValueSet;
            }
        }

        /// <summary>
        /// Gets metric resolution of the supplied objective in x and y directions, as pixel-to-micrometer-ratio.
        /// </summary>
        /// <param name="pXMetricResolution_p">The metric resolution in the x direction, in microns.</param>
        /// <param name="pYMetricResolution_p">The metric resolution in the y direction, in microns.</param>
        public void GetObjectiveSpecificMetricResolution(UInt32 ObjectiveID_p, out Double pXMetricResolution_p, out Double pYMetricResolution_p)
        {
            // Same shared lock as above keeps the X and Y reads for this objective paired.
            lock (m_Lock)
            {
                pXMetricResolution_p = 0;
                pYMetricResolution_p = 0;

                m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
                m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.SpecificXresolution;
                // The objective ID rides in Value for both the X and Y requests; it is set again
                // for Y as well.
                m_ObjectiveConfigRequest.Value = ObjectiveID_p;

                m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
                SendRequestAndGetResponse();
                pXMetricResolution_p = m_WLIResponse.ObjConfResp.DValueSet;


                m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Get;
                m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.SpecificYresolution;
                m_ObjectiveConfigRequest.Value = ObjectiveID_p;

                m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
                SendRequestAndGetResponse();
                // If the Y request throws, X has already been assigned but the method still exits
                // by exception.
                pYMetricResolution_p = m_WLIResponse.ObjConfResp.DValueSet;
            }
        }

        /// <summary>
        /// Set the lateral calibration scale value for the currently active objective.
        /// </summary>
        /// <param name="LateralCalibrationScaleValue_p">Lateral calibration scale value [micrometer/pixel].</param>
        public void SetLateralCalibrationScaleValue(double LateralCalibrationScaleValue_p)
        {
            // Two separate round trips without a common lock: another thread could change the
            // selected objective between reading the ID and setting the scale.
            uint CurrentObjectiveID;
            GetObjectiveID(out CurrentObjectiveID);
            SetObjectiveSpecificLateralCalibrationScaleValue(CurrentObjectiveID, LateralCalibrationScaleValue_p);
        }

        /// <summary>
        /// Set the lateral calibration scale value for the supplied objective.
        /// </summary>
        /// <param name="ObjectiveID_p">ID of the objective.</param>
        /// <param name="LateralCalibrationScaleValue_p">Lateral calibration scale value [micrometer/pixel].</param>
        public void SetObjectiveSpecificLateralCalibrationScaleValue(UInt32 ObjectiveID_p, Double LateralCalibrationScaleValue_p)
        {
            m_ObjectiveConfigRequest.Getorset = WLIRemote.ObjectiveConfigRequest.Types.GetOrSet.Set;
            m_ObjectiveConfigRequest.TypeOfValue = WLIRemote.ObjectiveConfigRequest.Types.ValueType.CalibrationScaleVal;
            m_ObjectiveConfigRequest.Value = ObjectiveID_p;
            // Value names the target objective and DValue carries the scale, both in one request.
            m_ObjectiveConfigRequest.DValue = LateralCalibrationScaleValue_p;

            m_WLIRequest.ObjConfReq = m_ObjectiveConfigRequest;
            // No response field is read; success means no exception was thrown.
            SendRequestAndGetResponse();
        }
    };
}
