/*
 * Sends calibration commands to the server as CalibrationConfigRequest messages and reads results
 * from the CalibConfResp part of the reply. Each public method fills the one reused request
 * object, sets its Getorset and TypeOfValue pair, attaches it to m_WLIRequest and calls
 * SendRequestAndGetResponse from ProxyBase, then reads any result from m_WLIResponse. The
 * Initialize and Process methods first store the caller's delegates in the StatusDataInterface
 * singleton, whose data thread invokes them when the server later pushes calibration step or
 * marker notifications. Fields set by an earlier call, such as FileNames, BValue or
 * SelectedOptionID, stay on the reused request until a later call overwrites them.
 */
namespace SmartRemoteProxy
{
    using System;
    using System.Collections.Generic;
    using System.Net.Sockets;
    using Google.Protobuf;
    using WLIRemote;

    public class CalibrationConfigProxy : ProxyBase
    {
        /// <summary>
        /// One request instance is shared by all calls, and each method overwrites only the fields
        /// it needs before sending.
        /// </summary>
        private CalibrationConfigRequest m_CalibrationConfigRequest;

        /// <summary>
        /// Values are cast by number to CalibrationConfigRequest.Types.CalibrationStepOptionID when
        /// sent, and from StepOption when received, so each number must match the protocol's enum.
        /// </summary>
        public enum CalibrationStepOptionID
        {
            InitialStep = 0,
            PreviousStep = 1,
            NextStep = 2,
            CancelCalibration = 3,
            FinishCalibration = 4,
            ApplyCalibrationResults = 5
        }
        /// <summary>
        /// The values are powers of two (1, 2, 4, 8, 16), and StatusDataInterface casts the
        /// server's StepPosDirection number straight to this type.
        /// </summary>
        public enum PositioningDirection : int
        {
            NoMovement = 1,
            MoveLeft = 2,
            MoveRight = 4,
            MoveUp = 8,
            MoveDown = 16
        }
        public CalibrationConfigProxy()
            : base(WLIResponse.ResponseOneofCase.CalibConfResp)
        {
            m_CalibrationConfigRequest = new CalibrationConfigRequest();
        }

        #region LateralResolutionCalibration
        /// <summary>
        /// Registers both callbacks on the shared StatusDataInterface, then sends a Set of
        /// InitLateralResCalib with four file names. The marker callback runs on the data thread
        /// when the server sends LateralCalibMarkers, and the step callback runs for each
        /// InterfaceCalibStep.
        /// </summary>
        public void InitializeLateralResolutionCalibration(LateralCalibrationMarkerPositionsAvailable pLateralResolutionCalibrationMarkerPositionsAvailableCallbackFunction_p,
                                                           InterfaceCalibrationStepRequested pCalibrationCallbackFunction_p,
                                                           string pCalibrationProcedureInfoFilesRootPath_p,
                                                           string pCalibrationProcedureStepsInstructionsFileName_p,
                                                           string pCalibrationProcedureStepsPositioningInfosFileName_p,
                                                           string pCalibrationProcedureDefaultPositioningDistanceInfosFileName_p)
        {
            StatusDataInterface.Instance.LateralCalibrationMarkerPositionsAvailableCB = pLateralResolutionCalibrationMarkerPositionsAvailableCallbackFunction_p;
            StatusDataInterface.Instance.InterfaceCalibrationStepRequestedCB = pCalibrationCallbackFunction_p;
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Set;
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.InitLateralResCalib;
            // The list is cleared first because the request is reused; without this, a second
            // initialization would send eight names, the old four followed by the new four.
            m_CalibrationConfigRequest.FileNames.Clear();
            // The names go in a fixed order: root path, step instructions, positioning infos, then
            // default positioning distance infos.
            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureInfoFilesRootPath_p);

            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureStepsInstructionsFileName_p);
            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureStepsPositioningInfosFileName_p);
            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureDefaultPositioningDistanceInfosFileName_p);
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Deinitialization is sent as a Get of InitLateralResCalib, while a Set of the same value
        /// type is the initialization. FileNames from the last initialization remain on the
        /// request.
        /// </summary>
        public void DeinitializeLateralResolutionCalibration()
        {
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Get;
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.InitLateralResCalib;
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
        }
        /// <summary>
        /// The step callback is registered again before sending, so the server's next step
        /// notification reaches this handler. The slot is shared with flatness calibration, and the
        /// last assignment wins.
        /// </summary>
        public void ProcessLateralResolutionCalibrationStepOption(InterfaceCalibrationStepRequested pCalibrationCallbackFunction_p, CalibrationStepOptionID SelectedOptionID_p)
        {
            StatusDataInterface.Instance.InterfaceCalibrationStepRequestedCB = pCalibrationCallbackFunction_p;
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Set;
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.LateralResCalib;
            // This relies on both enums using the same numbers; for example, NextStep 2 is sent as
            // protocol value 2.
            m_CalibrationConfigRequest.SelectedOptionID = (CalibrationConfigRequest.Types.CalibrationStepOptionID)SelectedOptionID_p;
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
        }
        /// <summary>
        /// Sends a Get of LateralResCalib, then copies MarkerXPos and MarkerYPos into new arrays,
        /// each sized from its own field's count. The two lengths are not compared; three X and
        /// three Y values give two arrays of three.
        /// </summary>
        public void GetLateralResolutionCalibrationMarkerPositions(out double[] pMarkerXPositions_p, out double[] pMarkerYPositions_p)
        {
            pMarkerXPositions_p = null;
            pMarkerYPositions_p = null;
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Get;
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.LateralResCalib;
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
            pMarkerXPositions_p = new double[m_WLIResponse.CalibConfResp.MarkerXPos.Count];
            pMarkerYPositions_p = new double[m_WLIResponse.CalibConfResp.MarkerYPos.Count];

            m_WLIResponse.CalibConfResp.MarkerXPos.CopyTo(pMarkerXPositions_p, 0);
            m_WLIResponse.CalibConfResp.MarkerYPos.CopyTo(pMarkerYPositions_p, 0);

        }
        #endregion

        #region FlatnessCalibration
        /// <summary>
        /// Same sequence as the lateral initialization, but it sends a Set of InitFlatnessCalib,
        /// registers only the step callback and carries CheckLateralResolutionCalibratedStatus_p in
        /// BValue.
        /// </summary>
        public void InitializeFlatnessCalibration(InterfaceCalibrationStepRequested pCalibrationCallbackFunction_p,
                                                  string pCalibrationProcedureInfoFilesRootPath_p,
                                                  string pCalibrationProcedureStepsInstructionsFileName_p,
                                                  string pCalibrationProcedureStepsPositioningInfosFileName_p,
                                                  string pCalibrationProcedureDefaultPositioningDistanceInfosFileName_p,
                                                  bool CheckLateralResolutionCalibratedStatus_p)
        {
            StatusDataInterface.Instance.InterfaceCalibrationStepRequestedCB = pCalibrationCallbackFunction_p;
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Set;
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.InitFlatnessCalib;
            m_CalibrationConfigRequest.BValue = CheckLateralResolutionCalibratedStatus_p;
            // Cleared for the same reason as in the lateral initialization: otherwise the list
            // keeps the names from any earlier call.
            m_CalibrationConfigRequest.FileNames.Clear();
            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureInfoFilesRootPath_p);
            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureStepsInstructionsFileName_p);
            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureStepsPositioningInfosFileName_p);
            m_CalibrationConfigRequest.FileNames.Add(pCalibrationProcedureDefaultPositioningDistanceInfosFileName_p);
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Mirrors the lateral deinitialization: a Get of InitFlatnessCalib ends the procedure.
        /// </summary>
        public void DeinitializFlatnessCalibration()
        {
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Get;
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.InitFlatnessCalib;
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
        }
        /// <summary>
        /// Must be called before Flatness Calibration is started.
        /// Check if Flatness Calibration is possible.
        /// Flatness Calibration requires a complete lateral calibration.
        ///
        /// If application of Flatness Calibration is not possible, a lateral resolution calibration is required first.
        /// </summary>
        /// <param name="pFlatnessCalibrationProcessAllowed_p"></param>
        public void IsFlatnessCalibrationProcessAllowed(out bool pFlatnessCalibrationProcessAllowed_p)
        {
            pFlatnessCalibrationProcessAllowed_p = false;
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Get;
            // A Get of FlatnessCalib asks the server, and the answer comes back in the response's
            // BValue.
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.FlatnessCalib;
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
            pFlatnessCalibrationProcessAllowed_p = m_WLIResponse.CalibConfResp.BValue;
        }

        /// <summary>
        /// Same as the lateral step method but with FlatnessCalib, and it writes into the same
        /// callback slot on StatusDataInterface.
        /// </summary>
        public void ProcessFlatnessCalibrationStepOption(InterfaceCalibrationStepRequested pCalibrationCallbackFunction_p, CalibrationStepOptionID SelectedOptionID_p)
        {
            StatusDataInterface.Instance.InterfaceCalibrationStepRequestedCB = pCalibrationCallbackFunction_p;
            m_CalibrationConfigRequest.Getorset = CalibrationConfigRequest.Types.GetOrSet.Set;
            m_CalibrationConfigRequest.TypeOfValue = CalibrationConfigRequest.Types.ValueType.FlatnessCalib;
            m_CalibrationConfigRequest.SelectedOptionID = (CalibrationConfigRequest.Types.CalibrationStepOptionID)SelectedOptionID_p;
            m_WLIRequest.CalibConfReq = m_CalibrationConfigRequest;
            SendRequestAndGetResponse();
        }

        #endregion
    }
}
