/*
 * Wraps the measurement-configuration part of the remote protocol. Each public method fills one
 * MeasurementConfigRequest with a Get or Set flag, a ValueType selector and the payload fields
 * that selector needs, attaches it to the inherited m_WLIRequest, and calls the inherited
 * SendRequestAndGetResponse. Getters then read the answer from m_WLIResponse.MeasConfResp, taking
 * whichever typed field belongs to that selector (BValueSet, ValueSet, DValue, IntValue,
 * StringValue, RepeatedIntValue or a nested message). All methods share the one request object
 * created in the constructor. Two methods also store callbacks on the StatusDataInterface
 * singleton before sending, and the three [Obsolete] methods forward to their replacements.
 */
using System;
using System.Collections.Generic;
using WLIRemote;

namespace SmartRemoteProxy
{
    /// <summary>
    /// Keeps no measurement values of its own. Every value goes to or comes from the remote side on
    /// each call, so every getter makes a full round trip and nothing is cached between calls.
    /// </summary>
    public class MeasurementConfigProxy : ProxyBase
    {
        /// <summary>
        /// Created once in the constructor and reused by every method. Each call overwrites
        /// Getorset and TypeOfValue but assigns only the payload fields its request needs, and it
        /// does not clear the payload fields it leaves unassigned.
        /// </summary>
        private MeasurementConfigRequest m_MeasureConfigRequest;

        private bool m_ConfigIsValid;

        /// <summary>
        /// The base constructor receives the MeasConfResp oneof case, which is the same case whose
        /// payload every getter here reads through m_WLIResponse.MeasConfResp.
        /// </summary>
        public MeasurementConfigProxy()
            : base(WLIResponse.ResponseOneofCase.MeasConfResp)
        {
            m_MeasureConfigRequest = new MeasurementConfigRequest();
            m_ConfigIsValid = false;
        }

        /// <summary>
        /// Sends a Set with the StartMeasure selector and BValue true. Nothing is read from the
        /// reply; the method returns once SendRequestAndGetResponse returns.
        /// </summary>
        public void ExecuteMeasurementProcedure()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.StartMeasure;
            m_MeasureConfigRequest.BValue = true;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Has the same shape as ExecuteMeasurementProcedure, with BValue again true, so only the
        /// BreakMeasure selector tells the two requests apart.
        /// </summary>
        public void CancelMeasurementProcedure()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.BreakMeasure;
            m_MeasureConfigRequest.BValue = true;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// The false argument makes callers get a compiler warning, not an error. The four
        /// arguments pass positionally to SetMeasurementProcedureSettings, so smoothSurface becomes
        /// the EPSI flag and zPosMultiplier becomes the step size multiplier.
        /// </summary>
        [Obsolete("ConfigMeasurement() is obsolete, please use LockScanRangeMinimumPosition() instead.", false)]
        public void ConfigMeasurement(bool execBaseGPU, bool smoothSurface, bool usePSI, uint zPosMultiplier)
        {
            SetMeasurementProcedureSettings(execBaseGPU, smoothSurface, usePSI, zPosMultiplier);
        }

        /// <summary>
        /// The ConfigMeasurment message is built fresh, so all four fields take exactly the given
        /// arguments. No flag can be sent alone, so a caller changing one setting must pass the
        /// current values of the other three, for example from IsPSIModeEnabled. The VSIENABLED
        /// flag that IsVSIModeEnabled reads is not written here.
        /// </summary>
        public void SetMeasurementProcedureSettings(bool UseGPUForComputation_p, bool EnableEPSIMode_p, bool EnablePSIMode_p, uint ScanStepSizeMultiplier_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Configmeas;

            ConfigMeasurment Config = new ConfigMeasurment();
            // The GPU argument is carried in EXECBASEGPU, the field IsFastProcessingDeviceEnabled
            // reads back.
            Config.EXECBASEGPU = UseGPUForComputation_p;
            // The EPSI argument travels in the SMOOTHSURFACE field, and IsEPSIModeEnabled reads
            // that same field back.
            Config.SMOOTHSURFACE = EnableEPSIMode_p;
            Config.USEPSI = EnablePSIMode_p;
            Config.ZPOSMULTIPLIER = ScanStepSizeMultiplier_p;

            m_MeasureConfigRequest.ConfigMeasurementMsg = Config;
            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;

            SendRequestAndGetResponse();
        }

        // Begin VSI/EPSI/PSI

        public void IsVSIModeEnabled(out bool pVSIModeEnabledStatus_p)
        {
            pVSIModeEnabledStatus_p = false;

            // IsVSIModeEnabled, IsEPSIModeEnabled, IsPSIModeEnabled and
            // IsFastProcessingDeviceEnabled all send the identical Get/Configmeas request. They
            // differ only in which flag of the returned ConfigMeasurementMsg they pick, so reading
            // all four costs four round trips.
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Configmeas;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The reply is read only after SendRequestAndGetResponse returns, so the flag belongs
            // to this exchange rather than to a previous request. The false written first is
            // simply overwritten.
            pVSIModeEnabledStatus_p = m_WLIResponse.MeasConfResp.ConfigMeasurementMsg.VSIENABLED;
        }

        public void IsEPSIModeEnabled(out bool pEPSIModeEnabledStatus_p)
        {
            pEPSIModeEnabledStatus_p = false;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Configmeas;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // EPSI status is the SMOOTHSURFACE flag, not a field with EPSI in its name.
            pEPSIModeEnabledStatus_p = m_WLIResponse.MeasConfResp.ConfigMeasurementMsg.SMOOTHSURFACE;
        }

        public void IsPSIModeEnabled(out bool pPSIModeEnabledStatus_p)
        {
            pPSIModeEnabledStatus_p = false;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Configmeas;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // PSI status comes from USEPSI, the field filled by the EnablePSIMode_p argument of
            // SetMeasurementProcedureSettings.
            pPSIModeEnabledStatus_p = m_WLIResponse.MeasConfResp.ConfigMeasurementMsg.USEPSI;
        }

        public void IsFastProcessingDeviceEnabled(out bool pFastProcessingDeviceEnabled_p)
        {
            pFastProcessingDeviceEnabled_p = false;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Configmeas;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // Fast processing device status is the EXECBASEGPU flag.
            pFastProcessingDeviceEnabled_p = m_WLIResponse.MeasConfResp.ConfigMeasurementMsg.EXECBASEGPU;
        }

        public void GetSupportedScanStepSizeMultiplierList(out uint[] pScanStepSizeMultiplierList_p)
        {
            // The null written here is replaced by an array whenever the call returns normally. An
            // empty reply list gives a zero-length array, not null.
            pScanStepSizeMultiplierList_p = null;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            // Asks for the selectable multipliers with the ZposmultiplierList selector. The
            // currently chosen one is a separate request, Zposmultiplier, made by
            // GetScanStepSizeMultiplierID.
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ZposmultiplierList;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The array is sized from the repeated field's Count and filled by CopyTo from index
            // 0, so it holds its own copy of the values. For example, a reply with three entries
            // yields a length-3 array, and changing that array leaves the response untouched.
            pScanStepSizeMultiplierList_p = new uint[m_WLIResponse.MeasConfResp.ZPosMultList.Count];
            m_WLIResponse.MeasConfResp.ZPosMultList.CopyTo(pScanStepSizeMultiplierList_p, 0);
        }

        /// <summary>
        /// Forwards its out parameter straight to GetScanStepSizeMultiplierID, so both names return
        /// the same reply value.
        /// </summary>
        [Obsolete("GetMultiplier() is obsolete, please use GetScanStepSizeMultiplierID() instead.", false)]
        public void GetMultiplier(out uint resp)
        {
            GetScanStepSizeMultiplierID(out resp);
        }

        public void GetScanStepSizeMultiplierID(out uint pScanStepSizeMultiplierID_p)
        {
            pScanStepSizeMultiplierID_p = 0;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Zposmultiplier;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The multiplier ID comes back in ValueSet, while the step sizes further down come
            // back in DValue.
            pScanStepSizeMultiplierID_p = m_WLIResponse.MeasConfResp.ValueSet;
        }

        /// <summary>
        /// Forwards to SetScanStepSizeMultiplierID, and the [Obsolete] warning is the only
        /// difference.
        /// </summary>
        [Obsolete("SetMultiplier() is obsolete, please use SetScanStepSizeMultiplierID() instead.", false)]
        public void SetMultiplier(uint value)
        {
            SetScanStepSizeMultiplierID(value);
        }

        public void SetScanStepSizeMultiplierID(uint ScanStepSizeMultiplierID_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Zposmultiplier;
            // The uint goes into Value. This same request field also receives an int in
            // EnableHighPrecisionMode and a double in SetScanTriggerRate.
            m_MeasureConfigRequest.Value = ScanStepSizeMultiplierID_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetScanBaseStepSize(out double pScanBaseStepSize_p)
        {
            pScanBaseStepSize_p = 0;

            // Base step size and step size are separate selectors (Basestepsize and Stepsize), and
            // both are answered in DValue.
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Basestepsize;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            pScanBaseStepSize_p = m_WLIResponse.MeasConfResp.DValue;
        }

        public void GetScanStepSize(out double pScanStepSize_p)
        {
            pScanStepSize_p = 0;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Stepsize;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The zero default is replaced by the reply's DValue once the round trip completes.
            pScanStepSize_p = m_WLIResponse.MeasConfResp.DValue;
        }

        public void EnableHighPrecisionMode(int mode_step_nbr)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.PrecisionmodeStatus;
            // The step number is sent as given, with no check against the bounds that
            // GetHighPrecisionModeProcessingStepsRange reports.
            m_MeasureConfigRequest.Value = mode_step_nbr;
            // BValue true selects enabling, and Value carries the step number.
            // GetHighPrecisionModeStatus returns this pair as BValueSet and ValueSet.
            m_MeasureConfigRequest.BValue = true;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void DisableHighPrecisionMode()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.PrecisionmodeStatus;
            // Only BValue changes here. This method does not assign Value, so the request goes out
            // with whatever Value the shared request object already holds.
            m_MeasureConfigRequest.BValue = false;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetHighPrecisionModeStatus(out bool state, out int mode_step_nbr)
        {
            state = false;
            mode_step_nbr = 0;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.PrecisionmodeStatus;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // Both outputs come from one reply: BValueSet gives the on/off state, and ValueSet
            // gives the step number, narrowed to int by the explicit cast.
            state = m_WLIResponse.MeasConfResp.BValueSet;
            mode_step_nbr = (int)m_WLIResponse.MeasConfResp.ValueSet;
        }

        public void GetHighPrecisionModeProcessingStepsRange(out int rProcessingStepMinimum_p, out int rProcessingStepMaximum_p)
        {
            rProcessingStepMinimum_p = 0;
            rProcessingStepMaximum_p = 0;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.PrecisionmodeStepsRange;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The reply's RepeatedIntValue is expected to hold at least two entries, minimum first
            // and maximum second. For example, [2, 8] gives minimum 2 and maximum 8. Extra entries
            // are ignored, and fewer than two makes the indexing below throw
            // IndexOutOfRangeException.
            int[] ProcessingStepsRange = new int[m_WLIResponse.MeasConfResp.RepeatedIntValue.Count];

            m_WLIResponse.MeasConfResp.RepeatedIntValue.CopyTo(ProcessingStepsRange, 0);

            rProcessingStepMinimum_p = ProcessingStepsRange[0];
            rProcessingStepMaximum_p = ProcessingStepsRange[1];
        }

        public void EnablePhaseUnwrappingAlgorithmUsage()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Phasewrapper;
            // Enable and Disable differ only in BValue. Both use the Phasewrapper selector, which
            // GetPhaseUnwrappingAlgorithmStatus also queries and which is answered in BValueSet.
            m_MeasureConfigRequest.BValue = true;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void DisablePhaseUnwrappingAlgorithmUsage()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Phasewrapper;
            m_MeasureConfigRequest.BValue = false;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetPhaseUnwrappingAlgorithmStatus(out bool resp)
        {
            resp = false;
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.Phasewrapper;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The enabled state is BValueSet of the Phasewrapper reply.
            resp = m_WLIResponse.MeasConfResp.BValueSet;
        }

        // Begin Multiple Measurements Mode

        private void EnableMultipleMeasurementsModeStatus(MultMeasureNumberUpdated pMultipleMeasurementsModeExecutedMeasurementsNumberCallbackFunction_p)
        {
            // A null callback keeps any handler already stored in MultMeasureNumberUpdatedCB, so
            // passing null turns the mode on without replacing that handler. A non-null one is
            // stored before the Set request goes out.
            if (pMultipleMeasurementsModeExecutedMeasurementsNumberCallbackFunction_p != null)
            {
                StatusDataInterface.Instance.MultMeasureNumberUpdatedCB = pMultipleMeasurementsModeExecutedMeasurementsNumberCallbackFunction_p;
            }

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultMeasState;
            m_MeasureConfigRequest.BValue = true;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        private void DisableMultipleMeasurementsModeStatus()
        {
            // Turning the mode off does not clear the callback stored by
            // EnableMultipleMeasurementsModeStatus, so it stays on the singleton.
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultMeasState;
            m_MeasureConfigRequest.BValue = false;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        private void GetMultipleMeasurementsModeStatus(out bool pMultipleMeasurementsModeStatus_p)
        {
            pMultipleMeasurementsModeStatus_p = false;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            // Queries the same MultMeasState selector that the enable and disable methods set, and
            // the state comes back in BValueSet.
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultMeasState;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            pMultipleMeasurementsModeStatus_p = m_WLIResponse.MeasConfResp.BValueSet;
        }

        private void SetMultipleMeasurementsModeAutocompletionMeasurementsNumber(int MeasurementsNumber_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultAutoNumber;
            // The count is sent in Value under MultAutoNumber, and
            // GetMultipleMeasurementsModeAutocompletionMeasurementsNumber reads it back from
            // ValueSet with an int cast.
            m_MeasureConfigRequest.Value = MeasurementsNumber_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        private void GetMultipleMeasurementsModeAutocompletionMeasurementsNumber(out int pMeasurementsNumber_p)
        {
            pMeasurementsNumber_p = 0;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultAutoNumber;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            pMeasurementsNumber_p = (int)m_WLIResponse.MeasConfResp.ValueSet;
        }

        private void FinishMultipleMeasurementMode()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            // MultFinish is a selector separate from MultMeasState. Finishing is sent as a Set
            // with BValue true and leaves the stored callback alone.
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultFinish;
            m_MeasureConfigRequest.BValue = true;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void SetScanRangeSearchParameters(DetectedScanRangeAvailable pDetectedScanRangeCallbackFunction_p, double ScanRangeEnlargementBelowDetectedRangeMinimumPosition_p, double ScanRangeEnlargementAboveDetectedRangeMaximumPosition_p, int ScanRangeSearchUsedValidPixelsNumber_p, int ScanStepSizeMultiplier_p, int ScanRangeSearchStartPositionRelativeToCurrentScanDevicePosition_p = -1, int ScanRangeSearchEndPositionRelativeToCurrentScanDevicePosition_p = -1, bool UseCompleteScanRangeForScanRangeSearch_p = true, bool ResetDetectedScanRangeAfterMeasurementProcedure_p = true, bool StartMeasurementAfterScanRangeSearch_p = true, bool EnableScanRangeSearch_p = true)
        {
            // All ten search settings travel in one ScanRangeSearchParameter message built fresh
            // on each call, so omitted optional arguments are sent at their defaults: start and
            // end offsets of -1 and all four flags true. GetScanRangeSearchParameters returns the
            // same ten fields in the same order.
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ScanRangeSearch;

            // As with the multiple measurements callback, a null argument keeps any existing
            // DetectedScanRangeAvailableCB. The parameters are sent either way, and a non-null
            // handler is stored before the request.
            if (pDetectedScanRangeCallbackFunction_p != null)
            {
                StatusDataInterface.Instance.DetectedScanRangeAvailableCB = pDetectedScanRangeCallbackFunction_p;
            }

            ScanRangeSearchParameter RangeSearch = new ScanRangeSearchParameter();

            RangeSearch.EnlargementBelowRangeMinimum = ScanRangeEnlargementBelowDetectedRangeMinimumPosition_p;
            RangeSearch.EnlargementAboveRangeMaximum = ScanRangeEnlargementAboveDetectedRangeMaximumPosition_p;
            RangeSearch.UsedValidPixels = ScanRangeSearchUsedValidPixelsNumber_p;
            // StepSizeMultiplier is an int in this message, while SetScanStepSizeMultiplierID
            // takes a uint. The value here is sent only inside the search parameters.
            RangeSearch.StepSizeMultiplier = ScanStepSizeMultiplier_p;
            RangeSearch.StartPositionRelativeToCurrent = ScanRangeSearchStartPositionRelativeToCurrentScanDevicePosition_p;
            RangeSearch.EndPositionRelativeToCurrent = ScanRangeSearchEndPositionRelativeToCurrentScanDevicePosition_p;
            RangeSearch.UseCompleteScanRange = UseCompleteScanRangeForScanRangeSearch_p;
            RangeSearch.ResetScanRangeAfterMeasurement = ResetDetectedScanRangeAfterMeasurementProcedure_p;
            RangeSearch.StartMeasAfterSearch = StartMeasurementAfterScanRangeSearch_p;
            RangeSearch.EnableScanRangeSearch = EnableScanRangeSearch_p;

            m_MeasureConfigRequest.ScanRangeSearchParameterMsg = RangeSearch;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void SetScanTriggerRate(double ScanTriggerRate_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ScanTriggerRate;
            // The rate is sent in Value, but GetScanTriggerRate reads it back from the reply's
            // DValue, so the setter and getter use different fields for one selector.
            m_MeasureConfigRequest.Value = ScanTriggerRate_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetScanRangeSearchParameters(out double pScanRangeEnlargementBelowDetectedRangeMinimumPosition_p, out double pScanRangeEnlargementAboveDetectedRangeMaximumPosition_p, out int pScanRangeSearchUsedValidPixelsNumber_p, out int pScanStepSizeMultiplier_p, out int pScanRangeSearchStartPositionRelativeToCurrentScanDevicePosition_p, out int pScanRangeSearchEndPositionRelativeToCurrentScanDevicePosition_p, out bool pUseCompleteScanRangeForScanRangeSearch_p, out bool pResetDetectedScanRangeAfterMeasurementProcedure_p, out bool pStartMeasurementAfterScanRangeSearch_p, out bool pEnableScanRangeSearch_p)
        {
            // Unlike most getters, this one writes no defaults to its outputs first; all ten are
            // assigned from the reply after the round trip.
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ScanRangeSearch;

            ScanRangeSearchParameter RangeSearch = new ScanRangeSearchParameter();
            RangeSearch = m_MeasureConfigRequest.ScanRangeSearchParameterMsg;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The outputs are taken from the reply's ScanRangeSearchParameterMsg, so they reflect
            // what the remote side reports, not the parameters this proxy last sent.
            RangeSearch = m_WLIResponse.MeasConfResp.ScanRangeSearchParameterMsg;

            pScanRangeEnlargementBelowDetectedRangeMinimumPosition_p = RangeSearch.EnlargementBelowRangeMinimum;
            pScanRangeEnlargementAboveDetectedRangeMaximumPosition_p = RangeSearch.EnlargementAboveRangeMaximum;
            pScanRangeSearchUsedValidPixelsNumber_p = RangeSearch.UsedValidPixels;
            pScanStepSizeMultiplier_p = RangeSearch.StepSizeMultiplier;
            pScanRangeSearchStartPositionRelativeToCurrentScanDevicePosition_p = RangeSearch.StartPositionRelativeToCurrent;
            pScanRangeSearchEndPositionRelativeToCurrentScanDevicePosition_p = RangeSearch.EndPositionRelativeToCurrent;
            pUseCompleteScanRangeForScanRangeSearch_p = RangeSearch.UseCompleteScanRange;
            pResetDetectedScanRangeAfterMeasurementProcedure_p = RangeSearch.ResetScanRangeAfterMeasurement;
            pStartMeasurementAfterScanRangeSearch_p = RangeSearch.StartMeasAfterSearch;
            pEnableScanRangeSearch_p = RangeSearch.EnableScanRangeSearch;
        }

        public void EnableAutomaticInspectionMode(bool EnabledStatus_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.AutoInspectioMode;
            // This one method both enables and disables: BValue carries the requested state
            // directly, and GetAutomaticInspectionModeStatus reads it back from BValueSet.
            m_MeasureConfigRequest.BValue = EnabledStatus_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetAutomaticInspectionModeStatus(out bool pEnabledStatus_p)
        {
            pEnabledStatus_p = false;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.AutoInspectioMode;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            pEnabledStatus_p = m_WLIResponse.MeasConfResp.BValueSet;
        }

        public void GetScanTriggerRate(out double pScanTriggerRate_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ScanTriggerRate;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // Reads DValue for the ScanTriggerRate selector, whereas SetScanTriggerRate writes
            // that selector's value into the request's Value.
            pScanTriggerRate_p = m_WLIResponse.MeasConfResp.DValue;
        }

        public void GetMountainsMapAnalysisTemplateFilePath(out string rMountainsMapTemplateFilePath_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MountainsTemplateFilePath;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The template path comes back as the reply's StringValue, and the setter below sends
            // it in the request's StringValue under the same MountainsTemplateFilePath selector.
            rMountainsMapTemplateFilePath_p = m_WLIResponse.MeasConfResp.StringValue;
        }

        public void SetMountainsMapAnalysisTemplateFilePath(string MountainsMapTemplateFilePath_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MountainsTemplateFilePath;
            // The path is passed on as given; this method does not validate it.
            m_MeasureConfigRequest.StringValue = MountainsMapTemplateFilePath_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        // Begin Oversampling Mode

        public void EnableOversamplingMode(uint ScanStepSizeComputationFactor_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.OversamplingEnable;
            // Enabling carries the factor in UnsignedIntValue. GetOversamplingModeStatus reports
            // it back as a signed IntValue, and the range getter gives its bounds as ints.
            m_MeasureConfigRequest.UnsignedIntValue = ScanStepSizeComputationFactor_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void DisableOversamplingMode()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            // Disabling has its own selector, OversamplingDisable, and sends no payload, so the
            // factor given when enabling is not repeated.
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.OversamplingDisable;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetOversamplingModeStatus(out double rScanStepSize_p, out int rScanStepSizeComputationFactor_p, out bool rIsOversamplingModeEnabled_p)
        {
            rScanStepSize_p = 0;
            rScanStepSizeComputationFactor_p = 0;
            rIsOversamplingModeEnabled_p = false;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.OversamplingModeStatus;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // One reply carries three values in different typed fields: DValue for the step size,
            // IntValue for the computation factor and BValueSet for the enabled state.
            rScanStepSize_p = m_WLIResponse.MeasConfResp.DValue;
            rScanStepSizeComputationFactor_p = m_WLIResponse.MeasConfResp.IntValue;
            rIsOversamplingModeEnabled_p = m_WLIResponse.MeasConfResp.BValueSet;
        }

        public void GetOversamplingModeScanStepSizeComputationFactorValuesRange(out int rMinimumScanStepSizeComputationFactor_p, out int rMaximumScanStepSizeComputationFactor_p)
        {
            rMinimumScanStepSizeComputationFactor_p = 0;
            rMaximumScanStepSizeComputationFactor_p = 0;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.OversamplingModeScanStepSizeComputationFactorValuesRange;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // Uses the same two-entry layout as the high precision steps range, with index 0 as
            // the minimum and index 1 as the maximum. A reply with fewer than two entries throws
            // when indexed below.
            int[] OversamplingModeScanStepSizeComputationFactorValues = new int[m_WLIResponse.MeasConfResp.RepeatedIntValue.Count];

            m_WLIResponse.MeasConfResp.RepeatedIntValue.CopyTo(OversamplingModeScanStepSizeComputationFactorValues, 0);

            rMinimumScanStepSizeComputationFactor_p = OversamplingModeScanStepSizeComputationFactorValues[0];
            rMaximumScanStepSizeComputationFactor_p = OversamplingModeScanStepSizeComputationFactorValues[1];
        }

        // ChangeQualityMethod

        public void ChangeQualityMethod(int QualityMethodID_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.QualityMethod;
            // The ID is sent in IntValue without a range check here, and GetUsedQualityMethod
            // reads the same field of the reply.
            m_MeasureConfigRequest.IntValue = QualityMethodID_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetUsedQualityMethod(out int QualityMethodID_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.QualityMethod;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            QualityMethodID_p = m_WLIResponse.MeasConfResp.IntValue;
        }

        // Begin Multi-Layer Mode

        public void IsMultiLayerMeasurementModeSupported(out bool pMultiLayerMeasurementModeSupported_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultiLayerModeStatus;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // Support is reported as BValueSet of the reply to a Get with the MultiLayerModeStatus
            // selector.
            pMultiLayerMeasurementModeSupported_p = m_WLIResponse.MeasConfResp.BValueSet;
        }

        public void EnableMultiLayerMeasurementMode(int ExpectedLayerNumber_p, double pExpectedLayerThicknessInfos_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultiLayerEnable;
            // The layer count goes in IntValue and the thickness value in DoubleValue. This
            // request field is DoubleValue, whereas the replies in this class return doubles in
            // DValue.
            m_MeasureConfigRequest.IntValue = ExpectedLayerNumber_p;
            m_MeasureConfigRequest.DoubleValue = pExpectedLayerThicknessInfos_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void DisableMultiLayerMeasurementMode()
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            // Disabling uses the separate MultiLayerDisable selector and fills no payload field.
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.MultiLayerDisable;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void EnableImageStackSaving(bool ImageStackSavingEnabled_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ImageStackSaving;
            // The flag goes in BValue, so this method both enables and disables.
            // CheckImageStackSavingStatus queries a different selector, ImageStackSavingStatus,
            // rather than this one.
            m_MeasureConfigRequest.BValue = ImageStackSavingEnabled_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void CheckImageStackSavingStatus(out bool pImageStackSavingEnabled_p)
        {
            pImageStackSavingEnabled_p = false;

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ImageStackSavingStatus;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            pImageStackSavingEnabled_p = m_WLIResponse.MeasConfResp.BValueSet;
        }

        public void SetImageStackTargetPath(string ImageStackTargetPath_p)
        {
            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Set;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ImageStackSavingTargetPath;
            // Setter and getter for the target path both use the ImageStackSavingTargetPath
            // selector and the StringValue field.
            m_MeasureConfigRequest.StringValue = ImageStackTargetPath_p;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();
        }

        public void GetImageStackTargetPath(out string pImageStackTargetPath_p)
        {
            pImageStackTargetPath_p = "";

            m_MeasureConfigRequest.Getorset = MeasurementConfigRequest.Types.GetOrSet.Get;
            m_MeasureConfigRequest.TypeOfValue = MeasurementConfigRequest.Types.ValueType.ImageStackSavingTargetPath;

            m_WLIRequest.MeasConfReq = m_MeasureConfigRequest;
            SendRequestAndGetResponse();

            // The empty string written first is replaced by the reply's StringValue once the round
            // trip completes.
            pImageStackTargetPath_p = m_WLIResponse.MeasConfResp.StringValue;
        }
    }
}
