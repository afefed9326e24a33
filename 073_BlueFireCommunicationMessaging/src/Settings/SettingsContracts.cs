/*
 * Describes each area of application settings as a read-only contract that a settings changed
 * event is built from. Every member is a getter, so a reader cannot change a value through these
 * interfaces. TrackerButtonAction and AppTheme are the enums that some of these getters return.
 */
using System.Collections.Generic;
using BlueFire.Core.Data;
using BlueFire.Core.Data.Tools.Tracker;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Settings
{
    // The settings each *SettingsChangedEvent is built from and implements: the members its
    // constructor copies.

    public interface ICloudOfPointsSettings
    {
        int PointsCloudSparse { get; }
        bool DisplayCloudNormal { get; }
    }

    public interface IDragSettings
    {
        /// <summary>
        /// Snap angle, snap length and snapping proximity are plain doubles, and no range is
        /// checked here.
        /// </summary>
        double SnapAngle { get; }
        double SnapLength { get; }
        double SnappingProximity { get; }
        bool HoldPosition { get; }
        bool UseLinkedMachines { get; }
    }

    public interface IGraphicsSettings
    {
        GraphicLayer Filter { get; }
        Color BackgroundColor { get; }
        Color SelectionColor { get; }
        Color CollidingColor { get; }
        Color AlignmentHighlightColor { get; }
        Color PrimitiveColor { get; }
        Color CalloutColor { get; }
        Color CalloutFontColor { get; }
        int CalloutFontSize { get; }
        bool VisualEffectsEnabled { get; }
        bool ShowAxisTriadControl { get; }
        bool ShowGrid { get; }
        double LineSelectionCloseness { get; }
        bool ShowDebuggingControl { get; }
        AppTheme AppTheme { get; }
    }

    public interface IImportSettings
    {
        bool AutoRename { get; }
    }

    public interface ILibrarySettings
    {
        string LibraryFolderPath { get; }
    }

    public interface IProgrammingSettings
    {
        bool UseLinearMotion { get; }
        bool UseJointMotion { get; }
        bool ShowPosesDialog { get; }
    }

    public interface IRobotSettings
    {
        double LinearMotionVelocity { get; }
        double JointMotionVelocity { get; }
    }

    public interface ITrackerSettings
    {
        /// <summary>
        /// The getter only fixes which list is returned; items can still be added to or removed
        /// from that list through it.
        /// </summary>
        List<PredefinedReflector> PredefinedReflectors { get; }
        /// <summary>
        /// Eight getters: buttons A to D, each with an up action and a double action.
        /// </summary>
        TrackerButtonAction AButtonUpAction { get; }
        TrackerButtonAction AButtonDoubleAction { get; }
        TrackerButtonAction BButtonUpAction { get; }
        TrackerButtonAction BButtonDoubleAction { get; }
        TrackerButtonAction CButtonUpAction { get; }
        TrackerButtonAction CButtonDoubleAction { get; }
        TrackerButtonAction DButtonUpAction { get; }
        TrackerButtonAction DButtonDoubleAction { get; }
    }

    /// <summary>
    /// Has no named members, so the AppTheme from IGraphicsSettings is its default 0 unless a value
    /// is cast in.
    /// </summary>
    public enum AppTheme
    {
    }

    /// <summary>
    /// What a press of a tracker remote button does.
    /// </summary>
    public enum TrackerButtonAction
    {
        /// <summary>
        /// None has the value 0, so a button action that is never set is None.
        /// </summary>
        None,
        StartMeasurement,
        StopMeasurement,
        DeleteLastPoint,
        NewSmartFeature
    }
}
