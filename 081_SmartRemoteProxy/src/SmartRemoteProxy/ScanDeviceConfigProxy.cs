/*
 * Sends scan-device configuration requests to the remote server and reads back the answers. The
 * requests cover locking and releasing the lower and upper scan-range limits, querying the lock
 * status, reading the locked and complete scan ranges and the current scan position, and moving
 * the scanner. Every public method fills the one reused ScanDeviceConfigRequest with a Get or Set
 * flag and a value type, attaches it to the inherited m_WLIRequest and calls
 * SendRequestAndGetResponse. Get calls then read DValueSet or BValueSet from the inherited
 * m_WLIResponse. The obsolete methods only forward to their renamed counterparts, and only the two
 * range getters and the notified move hold m_Lock around their exchanges.
 */
namespace SmartRemoteProxy
{
    /// @cond ExcludeFromDoc
    /// <summary>
    /// Interface for controlling the ScanDevice
    /// </summary>
    using System;
    using WLIRemote;
    public class ScanDeviceConfigProxy : ProxyBase
    {
        #region Private Member

        /// <summary>
        /// A single request object is reused by every call, and any field a call does not set keeps
        /// its earlier value; for example, the DValue from the last Set request is still present in
        /// a later Get request.
        /// </summary>
        private ScanDeviceConfigRequest m_ScanDeviceConfigRequest;
        private bool m_ConfigIsValid;

        #endregion Private Member

        #region Constructors & Destructors

        /// <summary>
        /// Passes the ScanDevConfResp response case to ProxyBase and creates the request object
        /// that all methods below refill.
        /// </summary>
        public ScanDeviceConfigProxy() : base(global::WLIRemote.WLIResponse.ResponseOneofCase.ScanDevConfResp)
        {
            m_ScanDeviceConfigRequest = new ScanDeviceConfigRequest();
            m_ConfigIsValid = false;
        }

        #endregion Constructors & Destructors

        #region Public Methods

        [Obsolete("SetZMin() is obsolete, please use LockScanRangeMinimumPosition() instead.")]
        public void SetZMin(double zmin)
        {
            LockScanRangeMinimumPosition(zmin);
        }
        /// <summary>
        /// Sends a Set request with ValueType Zmin and the position in DValue; nothing is read from
        /// the response.
        /// </summary>
        public void LockScanRangeMinimumPosition(double ScanRangeMinimumPosition_p)
        {
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Set;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Zmin;
            m_ScanDeviceConfigRequest.DValue = ScanRangeMinimumPosition_p;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
        }

        [Obsolete("SetZMax() is obsolete, please use LockScanRangeMaximumPosition() instead.")]
        public void SetZMax(double zmax)
        {
            LockScanRangeMaximumPosition(zmax);
        }
        /// <summary>
        /// Mirror of LockScanRangeMinimumPosition that uses ValueType Zmax.
        /// </summary>
        public void LockScanRangeMaximumPosition(double ScanRangeMaximumPosition_p)
        {
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Set;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Zmax;
            m_ScanDeviceConfigRequest.DValue = ScanRangeMaximumPosition_p;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
        }

        [Obsolete("IsZMinLocked() is obsolete, please use IsScanRangeMinimumPositionLocked() instead.")]
        public void IsZMinLocked(out bool isLocked)
        {
            IsScanRangeMinimumPositionLocked(out isLocked);
        }
        /// <summary>
        /// The out value starts at false and is replaced by BValueSet from the reply to a Get with
        /// Iszminlocked; if the exchange throws, the method exits before that read.
        /// </summary>
        public void IsScanRangeMinimumPositionLocked(out bool pScanRangeMinimumPositionLockedStatus_p)
        {
            pScanRangeMinimumPositionLockedStatus_p = false;
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Get;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Iszminlocked;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
            pScanRangeMinimumPositionLockedStatus_p = m_WLIResponse.ScanDevConfResp.BValueSet;
        }

        [Obsolete("IsZMaxLocked() is obsolete, please use IsScanRangeMaximumPositionLocked() instead.")]
        public void IsZMaxLocked(out bool isLocked)
        {
            IsScanRangeMaximumPositionLocked(out isLocked);
        }
        /// <summary>
        /// Same as the minimum check but with ValueType Iszmaxlocked.
        /// </summary>
        public void IsScanRangeMaximumPositionLocked(out bool pScanRangeMaximumPositionLockedStatus_p)
        {
            pScanRangeMaximumPositionLockedStatus_p = false;
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Get;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Iszmaxlocked;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
            pScanRangeMaximumPositionLockedStatus_p = m_WLIResponse.ScanDevConfResp.BValueSet;
        }

        [Obsolete("ResetZMin() is obsolete, please use ReleaseScanRangeMinimumPositionLock() instead.")]
        public void ResetZMin()
        {
            ReleaseScanRangeMinimumPositionLock();
        }
        /// <summary>
        /// Resetzmin is sent as a Set request without setting DValue, so whatever DValue the shared
        /// request last held is sent along unchanged.
        /// </summary>
        public void ReleaseScanRangeMinimumPositionLock()
        {
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Set;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Resetzmin;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
        }

        [Obsolete("ResetZMax() is obsolete, please use ReleaseScanRangeMaximumPositionLock() instead.")]
        public void ResetZMax()
        {
            ReleaseScanRangeMaximumPositionLock();
        }
        public void ReleaseScanRangeMaximumPositionLock()
        {
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Set;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Resetzmax;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
        }

        [Obsolete("ResetZRange() is obsolete, please use ReleaseScanRangeLock() instead.")]
        public void ResetZRange()
        {
            ReleaseScanRangeLock();
        }

        /// <summary>
        /// Releases both limits with one Resetzrange request instead of the two separate reset
        /// calls above.
        /// </summary>
        public void ReleaseScanRangeLock()
        {
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Set;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Resetzrange;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
        }

        [Obsolete("GetZRange() is obsolete, please use GetScanRange() instead.")]
        public void GetZRange(out double zmin, out double zmax)
        {
            GetScanRange(out zmin, out zmax);
        }

        /// <summary>
        /// Makes two round trips under m_Lock: first Get Zmin, then Get Zmax. For example, replies
        /// of 1.5 and then 4.0 give a minimum of 1.5 and a maximum of 4.0. Holding the lock stops
        /// other code that takes m_Lock from slipping a request in between the two.
        /// </summary>
        public void GetScanRange(out double pScanRangeMinimumPosition_p, out double pScanRangeMaximumPosition_p)
        {
            lock (m_Lock)
            {
                pScanRangeMinimumPosition_p = 0.0;
                pScanRangeMaximumPosition_p = 0.0;
                m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Get;
                m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Zmin;
                m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
                SendRequestAndGetResponse();
                // This must be read here, before the second SendRequestAndGetResponse replaces
                // m_WLIResponse.
                pScanRangeMinimumPosition_p = m_WLIResponse.ScanDevConfResp.DValueSet;
                m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Get;
                m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Zmax;
                m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
                SendRequestAndGetResponse();
                pScanRangeMaximumPosition_p = m_WLIResponse.ScanDevConfResp.DValueSet;
            }
        }

        [Obsolete("getAbsolutZRange() is obsolete, please use GetCompleteScanRange() instead.")]
        public void getAbsolutZRange(out double abs_zmin, out double abs_zmax)
        {
            GetCompleteScanRange(out abs_zmin, out abs_zmax);
        }
        /// <summary>
        /// Same two-step, locked pattern as GetScanRange, but it asks for the Absolutezrangemin and
        /// Absolutezrangemax values instead of Zmin and Zmax.
        /// </summary>
        public void GetCompleteScanRange(out double pScanRangeMinimumPosition_p, out double pScanRangeMaximumPosition_p)
        {
            lock (m_Lock)
            {
                pScanRangeMinimumPosition_p = 0.0;
                pScanRangeMaximumPosition_p = 0.0;
                m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Get;
                m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Absolutezrangemin;
                m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
                SendRequestAndGetResponse();
                pScanRangeMinimumPosition_p = m_WLIResponse.ScanDevConfResp.DValueSet;
                m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Get;
                m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.Absolutezrangemax;
                m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
                SendRequestAndGetResponse();
                pScanRangeMaximumPosition_p = m_WLIResponse.ScanDevConfResp.DValueSet;
            }
        }

        /// <summary>
        /// Get counterpart of MoveToScanPosition: both use ValueType CurrentZposition and differ
        /// only in the Get or Set flag.
        /// </summary>
        public void GetScanPosition(out double pScanPosition_p)
        {
            pScanPosition_p = 0.0;
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Get;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.CurrentZposition;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
            pScanPosition_p = m_WLIResponse.ScanDevConfResp.DValueSet;
        }

        /// <summary>
        /// Returns as soon as SendRequestAndGetResponse returns; unlike the method below, it
        /// registers no positioning notification.
        /// </summary>
        public void MoveToScanPosition(double ScanPosition_p)
        {
            m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Set;
            m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.CurrentZposition;
            m_ScanDeviceConfigRequest.DValue = ScanPosition_p;
            m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
            SendRequestAndGetResponse();
        }

        /// <summary>
        /// Stores the caller's callback on the StatusDataInterface instance before sending, so the
        /// callback is already in place for any positioning status notification that follows the
        /// request. Uses ValueType MoveToPosition instead of CurrentZposition, and the whole
        /// sequence runs under m_Lock.
        /// </summary>
        public void MoveToScanPositionWithPositionReachedNotification(double ScanPosition_p, PositioningStatusNotificationAvailable pPositioningStatusNotification_p)
        {
            lock (m_Lock)
            {
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = pPositioningStatusNotification_p;
                m_ScanDeviceConfigRequest.Getorset = ScanDeviceConfigRequest.Types.GetOrSet.Set;
                m_ScanDeviceConfigRequest.TypeOfValue = ScanDeviceConfigRequest.Types.ValueType.MoveToPosition;
                m_ScanDeviceConfigRequest.DValue = ScanPosition_p;
                m_WLIRequest.ScanDevConfReq = m_ScanDeviceConfigRequest;
                SendRequestAndGetResponse();
            }
        }
        #endregion Public Methods
    }
    /// @endcond
}
