using System;
namespace SmartRemoteProxy
{
    /// <summary>
    /// positioning stage class
    /// </summary>
    public class PositioningStageConfigProxy : ProxyBase
    {
        /// <summary>
        /// Single reused request object; scalar fields persist between calls, while
        /// RepeatedDoubleValue is cleared after each two-axis move.
        /// </summary>
        private readonly WLIRemote.PositioningStageConfigRequest m_PositioningStageConfigRequest;

        /// <summary>
        /// constructor for PositioningStageConfigProxy class.
        /// </summary>
        public PositioningStageConfigProxy() : base(WLIRemote.WLIResponse.ResponseOneofCase.PosStageConfResp)
        {
            // Base expects PosStageConfResp for every call made through this proxy.
            m_PositioningStageConfigRequest = new WLIRemote.PositioningStageConfigRequest();
        }

        /// <summary>
        /// Sends a two-axis move and clears its targets whether or not the request succeeds, so
        /// they never stay in the list for the next two-axis move.
        /// </summary>
        private void SendTargetsAndClearThem()
        {
            try
            {
                SendRequestAndGetResponse();
            }
            finally
            {
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Clear();
            }
        }

        /// <summary>
        /// Moves the software controllable X-Axis to the specified target position.
        /// </summary>
        /// <param name="TargetXPosition_p">The new target position for the X-axis, in physical units [mm].</param>
        public void MoveSoftwareControllableXAxisToPosition(double TargetXPosition_p)
        {
            // The lock guards the shared request object while its fields are filled; it is the
            // same static lock used by every proxy.
            lock (m_Lock)
            {
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.XPosition;
                // Position is sent in DValue, in millimetres; no response field is read.
                m_PositioningStageConfigRequest.DValue = TargetXPosition_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Moves the software controllable Y-Axis to the specified target position.
        /// </summary>
        /// <param name="TargetYPosition_p">The new target position for the Y-axis, in physical units [mm].</param>
        public void MoveSoftwareControllableYAxisToPosition(double TargetYPosition_p)
        {
            lock (m_Lock)
            {
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.YPosition;
                m_PositioningStageConfigRequest.DValue = TargetYPosition_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Moves the software controllable Z-Axis to the specified target position.
        /// </summary>
        /// <param name="TargetZPosition_p">The new target position for the Z-axis, in physical units [mm].</param>
        public void MoveSoftwareControllableZAxisToPosition(double TargetZPosition_p)
        {
            lock (m_Lock)
            {
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.ZPosition;
                m_PositioningStageConfigRequest.DValue = TargetZPosition_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Query if X positioning axis is software controllable.
        /// </summary>
        /// <param name="pIsSoftwareControllable_p">True if axis is software controllable; otherwise false.</param>
        public void IsXPositioningAxisSoftwareControllable(out bool pIsSoftwareControllable_p)
        {
            lock (m_Lock)
            {
                // Default false holds only if the request throws before the result is taken.
                pIsSoftwareControllable_p = false;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.IsXCtrl;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                // This read happens inside the lock, as in the Y and Z variants.
                pIsSoftwareControllable_p = m_WLIResponse.PosStageConfResp.BValue;
            }
        }

        /// <summary>
        /// Query if Y positioning axis is software controllable.
        /// </summary>
        /// <param name="pIsSoftwareControllable_p">True if axis is software controllable; otherwise false.</param>
        public void IsYPositioningAxisSoftwareControllable(out bool pIsSoftwareControllable_p)
        {
            lock (m_Lock)
            {
                pIsSoftwareControllable_p = false;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.IsYCtrl;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                // BValue carries the answer for all three axis queries.
                pIsSoftwareControllable_p = m_WLIResponse.PosStageConfResp.BValue;
            }
        }

        /// <summary>
        /// Query if Z positioning axis is software controllable.
        /// </summary>
        /// <param name="pIsSoftwareControllable_p">True if axis is software controllable; otherwise false.</param>
        public void IsZPositioningAxisSoftwareControllable(out bool pIsSoftwareControllable_p)
        {
            lock (m_Lock)
            {
                pIsSoftwareControllable_p = false;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.IsZCtrl;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                pIsSoftwareControllable_p = m_WLIResponse.PosStageConfResp.BValue;
            }
        }

        /// <summary>
        /// Gets the coordinate of the specified positioning axis [mm].
        /// </summary>
        /// <param name="AxisLabel_p">Label of the positioning axis: "X", "Y" or "Z"</param>
        /// <param name="Coordinate_p">Current coordinate of specified positioning axis, in [mm].</param>
        public void GetPositioningAxisCoordinate(string AxisLabel_p, out double Coordinate_p)
        {
            lock (m_Lock)
            {
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.AxisCoordinate;
                // The axis is named by string in StringValue; the label is passed on unchecked, so
                // anything other than "X", "Y" or "Z" is left for the server to reject.
                m_PositioningStageConfigRequest.StringValue = AxisLabel_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                // Coordinate_p is assigned only here, so if the request throws the method exits
                // without a value.
                Coordinate_p = m_WLIResponse.PosStageConfResp.DValue;
            }
        }

        /// <summary>
        /// Gets the coordinate of the specified X-axis [mm].
        /// </summary>
        /// <param name="Coordinate_p">Current X-axis coordinate in [mm].</param>
        public void GetXPositioningAxisCoordinate(out Double pCoordinate_p)
        {
            lock (m_Lock)
            {
                pCoordinate_p = 0;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                // Reading uses the same XPosition type as moving, differing only in Get versus
                // Set.
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.XPosition;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                pCoordinate_p = m_WLIResponse.PosStageConfResp.DValue;
            }
        }

        /// <summary>
        /// Gets the coordinate of the specified Y-axis [mm].
        /// </summary>
        /// <param name="Coordinate_p">Current Y-axis coordinate in [mm].</param>
        public void GetYPositioningAxisCoordinate(out Double pCoordinate_p)
        {
            lock (m_Lock)
            {
                pCoordinate_p = 0;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.YPosition;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                pCoordinate_p = m_WLIResponse.PosStageConfResp.DValue;
            }
        }

        /// <summary>
        /// Gets the coordinate of the specified Z-axis [mm] from the active positioning stage.
        /// </summary>
        /// <param name="Coordinate_p">Current Z-axis coordinate in [mm].</param>
        public void GetZPositioningAxisCoordinate(out Double pCoordinate_p)
        {
            lock (m_Lock)
            {
                pCoordinate_p = 0;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.ZPosition;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                pCoordinate_p = m_WLIResponse.PosStageConfResp.DValue;
            }
        }

        /// <summary>
        /// Sets the coordinate of the extenally controlled positioning stage X axis [mm].
        /// </summary>
        /// <param name="Coordinate_p">The X-axis coordinate to set [mm].</param>
        public void SetExternallyControlledXPositioningAxisCoordinate(Double Coordinate_p)
        {
            lock (m_Lock)
            {
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.ExtXPos;
                // Ext types report a coordinate for an externally controlled axis instead of
                // moving a software axis.
                m_PositioningStageConfigRequest.DValue = Coordinate_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Sets the coordinate of the externally controlled positioning stage Y axis [mm].
        /// </summary>
        /// <param name="Coordinate_p">The Y-axis coordinate to set [mm].</param>
        public void SetExternallyControlledYPositioningAxisCoordinate(Double Coordinate_p)
        {
            lock (m_Lock)
            {
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.ExtYPos;
                m_PositioningStageConfigRequest.DValue = Coordinate_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Sets the coordinate of the extenally controlled positioning stage Z axis [mm].
        /// </summary>
        /// <param name="Coordinate_p">The Z-axis coordinate to set [mm].</param>
        public void SetExternallyControlledZPositioningAxisCoordinate(Double Coordinate_p)
        {
            lock (m_Lock)
            {
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.ExtZPos;
                m_PositioningStageConfigRequest.DValue = Coordinate_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Get Minimum and Maximum values for specified Positioning Axis.
        /// </summary>
        /// <param name="pAxisLabel_p">Label of the positioning axis: "X", "Y" or "Z"</param>
        /// <param name="pAxisMinimum_p">Axis minimum value.</param>
        /// <param name="pAxisMaximum_p">Axis maximum value.</param>
        public void GetAxisLimits(string pAxisLabel_p, out Double pAxisMinimum_p, out Double pAxisMaximum_p)
        {
            lock (m_Lock)
            {
                pAxisMinimum_p = 0;
                pAxisMaximum_p = 0;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Get;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.AxisLimits;
                // Calling ToString on a string returns the same text; a null label throws
                // NullReferenceException here before anything is sent.
                m_PositioningStageConfigRequest.StringValue = pAxisLabel_p.ToString();

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
                // Expects at least two entries, minimum first then maximum; fewer throws an index
                // exception after the round trip.
                pAxisMinimum_p = m_WLIResponse.PosStageConfResp.RepeatedDoubleValue[0];
                pAxisMaximum_p = m_WLIResponse.PosStageConfResp.RepeatedDoubleValue[1];
            }
        }

        /// <summary>
        /// Moves the software controllable X-Axis to the specified target position and receive PositionReached notifications on the response channel.
        /// </summary>
        /// <param name="TargetXPosition_p">The new target position for the X-axis, in physical units [mm].</param>
        /// <param name="pPositioningStatusNotification_p">If notification are available this callBack is being fired, if not this is ignored.</param>
        public void MoveSoftwareControllableXAxisToPositionWithPositionReachedNotification(Double TargetXPosition_p, PositioningStatusNotificationAvailable pPositioningStatusNotification_p)
        {
            lock (m_Lock)
            {
                // The callback is a single global slot on StatusDataInterface, so a later move
                // replaces the callback registered by an earlier one.
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = pPositioningStatusNotification_p;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                // MoveXAxis differs from XPosition, used by the plain move, and is the type paired
                // with position-reached notification.
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveXAxis;
                m_PositioningStageConfigRequest.DValue = TargetXPosition_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                // Returns once the server responds; the callback may fire later, off this call.
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Moves the software controllable Y-Axis to the specified target position.
        /// </summary>
        /// <param name="TargetYPosition_p">The new target position for the Y-axis, in physical units [mm].</param>
        /// <param name="pPositioningStatusNotification_p">If notification are available this callBack is being fired, if not this is ignored.</param>
        public void MoveSoftwareControllableYAxisToPositionWithPositionReachedNotification(Double TargetYPosition_p, PositioningStatusNotificationAvailable pPositioningStatusNotification_p)
        {
            lock (m_Lock)
            {
                // Overwrites any callback a previous move registered, even if that move is still
                // running.
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = pPositioningStatusNotification_p;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveYAxis;
                m_PositioningStageConfigRequest.DValue = TargetYPosition_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Moves the software controllable Z-Axis to the specified target position.
        /// </summary>
        /// <param name="TargetZPosition_p">The new target position for the Z-axis, in physical units [mm].</param>
        /// <param name="pPositioningStatusNotification_p">If notification are available this callBack is being fired, if not this is ignored</param>
        public void MoveSoftwareControllableZAxisToPositionWithPositionReachedNotification(Double TargetZPosition_p, PositioningStatusNotificationAvailable pPositioningStatusNotification_p)
        {
            lock (m_Lock)
            {
                // Passing null here clears the global notification slot, the same as the plain
                // two-axis moves do.
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = pPositioningStatusNotification_p;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveZAxis;
                m_PositioningStageConfigRequest.DValue = TargetZPosition_p;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }

        /// <summary>
        /// Moves the software controllable X and Y axis simultaneously to the specified target positions.
        /// </summary>
        /// <param name="TargetXPosition_p">The new target position for the X-axis, in physical units [mm].</param>
        /// <param name="TargetYPosition_p">The new target position for the Y-axis, in physical units [mm].</param>
        public void MoveSoftwareControllableXYAxisToPosition(Double TargetXPosition_p, Double TargetYPosition_p)
        {
            lock (m_Lock)
            {
                // Clears any callback left by an earlier notifying move so no stale handler fires
                // for this one.
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = null;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveXYAxis;
                // Targets go in RepeatedDoubleValue in order X then Y; the server reads them by
                // position.
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetXPosition_p);
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetYPosition_p);

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendTargetsAndClearThem();
            }
        }

        /// <summary>
        /// Moves the software controllable X and Y axis simultaneously to the specified target positions and receive PositionReached notifications on the response channel.
        /// </summary>
        /// <param name="TargetXPosition_p">The new target position for the X-axis, in physical units [mm].</param>
        /// <param name="TargetYPosition_p">The new target position for the Y-axis, in physical units [mm].</param>
        /// <param name="pPositioningStatusNotification_p">If notification are available this callBack is being fired, if not this is ignored</param>
        public void MoveSoftwareControllableXYAxisToPositionWithPositionReachedNotification(Double TargetXPosition_p, Double TargetYPosition_p, PositioningStatusNotificationAvailable pPositioningStatusNotification_p)
        {
            lock (m_Lock)
            {
                // Registers the callback before sending so a notification arriving immediately
                // after the move has a handler.
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = pPositioningStatusNotification_p;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveXYAxis;
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetXPosition_p);
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetYPosition_p);

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendTargetsAndClearThem();
            }
        }

        /// <summary>
        /// Moves the software controllable X and Z axis simultaneously to the specified target positions.
        /// </summary>
        /// <param name="TargetXPosition_p">The new target position for the X-axis, in physical units [mm].</param>
        /// <param name="TargetZPosition_p">The new target position for the Z-axis, in physical units [mm].</param>
        public void MoveSoftwareControllableXZAxisToPosition(Double TargetXPosition_p, Double TargetZPosition_p)
        {
            lock (m_Lock)
            {
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = null;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveXZAxis;
                // Order is X then Z; swapping them would move each axis to the other's target.
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetXPosition_p);
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetZPosition_p);

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendTargetsAndClearThem();
            }
        }

        /// <summary>
        /// Moves the software controllable X and Z axis simultaneously to the specified target positions and receive PositionREached notifications on the response channel.
        /// </summary>
        /// <param name="TargetXPosition_p">The new target position for the X-axis, in physical units [mm].</param>
        /// <param name="TargetZPosition_p">The new target position for the Z-axis, in physical units [mm].</param>
        /// <param name="pPositioningStatusNotification_p">If notification are available this callBack is being fired, if not this is ignored.</param>
        public void MoveSoftwareControllableXZAxisToPositionWithPositionReachedNotification(Double TargetXPosition_p, Double TargetZPosition_p, PositioningStatusNotificationAvailable pPositioningStatusNotification_p)
        {
            lock (m_Lock)
            {
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = pPositioningStatusNotification_p;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveXZAxis;
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetXPosition_p);
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetZPosition_p);

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendTargetsAndClearThem();
            }
        }

        /// <summary>
        /// Moves the software controllable y and Z axis simultaneously to the specified target positions.
        /// </summary>
        /// <param name="TargetYPosition_p">The new target position for the Y-axis, in physical units [mm].</param>
        /// <param name="TargetZPosition_p">The new target position for the Z-axis, in physical units [mm].</param>
        public void MoveSoftwareControllableYZAxisToPosition(Double TargetYPosition_p, Double TargetZPosition_p)
        {
            lock (m_Lock)
            {
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = null;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveYZAxis;
                // Order is Y then Z, matching the parameter order.
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetYPosition_p);
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetZPosition_p);

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendTargetsAndClearThem();
            }
        }

        /// <summary>
        /// Moves the software controllable y and Z axis simultaneously to the specified target positions and receive PositionREached notifications on the response channel.
        /// </summary>
        /// <param name="TargetYPosition_p">The new target position for the Y-axis, in physical units [mm].</param>
        /// <param name="TargetZPosition_p">The new target position for the Z-axis, in physical units [mm].</param>
        /// <param name="pPositioningStatusNotification_p">If notification are available this callBack is being fired, if not this is ignored.</param>
        public void MoveSoftwareControllableYZAxisToPositionWithPositionReachedNotification(Double TargetYPosition_p, Double TargetZPosition_p, PositioningStatusNotificationAvailable pPositioningStatusNotification_p)
        {
            lock (m_Lock)
            {
                StatusDataInterface.Instance.PositioningStatusNotificationAvailableCallBack = pPositioningStatusNotification_p;

                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.MoveYZAxis;
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetYPosition_p);
                m_PositioningStageConfigRequest.RepeatedDoubleValue.Add(TargetZPosition_p);

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendTargetsAndClearThem();
            }
        }

        /// <summary>
        /// Cancels the current movement command on the axis currently being moved.
        /// If a stage movement is cancelled the PositionReachedNotification shouldn't be fired.
        /// Important: Position could already have been changed when the cancel command is processed at the server.
        /// </summary>
        public void CancelCurrentMovementCommand()
        {
            lock (m_Lock)
            {
                // Only the type is set; fields from an earlier call remain on the reused request
                // and are sent too.
                m_PositioningStageConfigRequest.Getorset = WLIRemote.PositioningStageConfigRequest.Types.GetOrSet.Set;
                m_PositioningStageConfigRequest.TypeOfValue = WLIRemote.PositioningStageConfigRequest.Types.ValueType.CancelMovement;

                m_WLIRequest.PosStageConfReq = m_PositioningStageConfigRequest;
                SendRequestAndGetResponse();
            }
        }
    };
}
