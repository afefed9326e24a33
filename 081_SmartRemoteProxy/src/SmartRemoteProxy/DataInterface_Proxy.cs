namespace SmartRemoteProxy
{
    #region Public Delegates
    /// <summary>
    /// Informs the calling process that an interface calibration step is requested
    /// </summary>
    /// <param name="sender">Contains a Reference to the instance posting the Interface Calibration Step Request</param>
    /// <param name="ae">Holds the type of the Interface Calibration step that should be performed.</param>
    public delegate void InterfaceCalibrationStepRequested(object sender, InterfaceCalibrationEventArgs ae);

    /// <summary>
    /// Informs the calling process that a detected vertical scan range is available
    /// </summary>
    /// <param name="sender">Standard parameter for a C# delegate, it contains a reference to the object that has send the delegate in this case the Data Interface client.</param>
    /// <param name="ae">Additional parameter that holds the detected vertical scan range limits in millimeter. </param>
    public delegate void DetectedScanRangeAvailable(object sender, DetectedScanRangeEventArgs ae);

    /// <summary>
    ///  Information about the current number of accomplished mult measurements
    /// </summary>
    /// <param name="sender"> Standard parameter for a C# delegate, it contains a reference to the object that has send the delegate in this case the Data Interface client.</param>
    /// <param name="ae"> Additional parameter that holds the amount of finished mult measurements </param>
    public delegate void MultMeasureNumberUpdated(object sender, MultMeasExecutedMeasurmentNumChangeEventArgs ae);

    /// <summary>
    /// Informs the calling process that a new positioning status notification is available.
    /// </summary>
    /// <param name="sender">Standard parameter for a C# delegate, it contains a reference to the object that has send the delegate in this case the Data Interface client.</param>
    /// <param name="PositioningEventArgs_p">Additional parameter that holds the latest positioning status notification.</param>
    public delegate void PositioningStatusNotificationAvailable(object sender, PositioningStatusEventArgs PositioningEventArgs_p);

    /// @cond ExcludeFromDoc

    /// <summary>
    /// Provides notification if lateral calibration marker position is available
    ///</summary>
    ///<param name="sender">Standard parameter for a C# delegate, it contains a reference to the object that has send the delegate</param>
    public delegate void LateralCalibrationMarkerPositionsAvailable(object sender);

    /// <summary>
    ///  Provides notification if user response has been requested
    /// </summary>
    public delegate void UserResponseRequested(object sender, UserResponseEventArgs ea);

    /// <summary>
    ///  Provides notification if program message has been received
    /// </summary>
    public delegate void ProgramMessageReceived(object sender, ProgramMessageEventArgs ea);
    /// @endcond
    #endregion Public Delegates
}
