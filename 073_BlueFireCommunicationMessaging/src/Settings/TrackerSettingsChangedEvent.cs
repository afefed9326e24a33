/*
 * Carries tracker settings: predefined reflectors and the up and double-press action for each of
 * four buttons. It implements ITrackerSettings, so it can be built from any settings object and
 * passed on as one.
 */
using System.Collections.Generic;
using System.Linq;
using BlueFire.Core.Data.Tools.Tracker;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class TrackerSettingsChangedEvent : SettingsChangedEvent, ITrackerSettings
    {
        /// <summary>
        /// Starts as an empty list, so deserialized instances missing the value have an empty list,
        /// not null.
        /// </summary>
        public List<PredefinedReflector> PredefinedReflectors { get; set; } = new List<PredefinedReflector>();

        /// <summary>
        /// Up actions have preset defaults for the parameterless constructor: A starts and B stops
        /// a measurement, C deletes the last point, D starts a new smart feature.
        /// </summary>
        public TrackerButtonAction AButtonUpAction { get; set; } = TrackerButtonAction.StartMeasurement;
        public TrackerButtonAction BButtonUpAction { get; set; } = TrackerButtonAction.StopMeasurement;
        public TrackerButtonAction CButtonUpAction { get; set; } = TrackerButtonAction.DeleteLastPoint;
        public TrackerButtonAction DButtonUpAction { get; set; } = TrackerButtonAction.NewSmartFeature;

        /// <summary>
        /// Json.NET starts from the defaults above and overwrites only the properties present in
        /// the JSON.
        /// </summary>
        [JsonConstructor]
        public TrackerSettingsChangedEvent() { }

        /// <summary>
        /// A null settings argument throws here, since its members are read directly.
        /// </summary>
        public TrackerSettingsChangedEvent( ITrackerSettings settings )
        {
            // ToList builds a new list, so later changes to the source collection do not reach
            // this event.
            PredefinedReflectors = settings.PredefinedReflectors.ToList();
            AButtonUpAction = settings.AButtonUpAction;
            AButtonDoubleAction = settings.AButtonDoubleAction;
            BButtonUpAction = settings.BButtonUpAction;
            BButtonDoubleAction = settings.BButtonDoubleAction;
            CButtonUpAction = settings.CButtonUpAction;
            CButtonDoubleAction = settings.CButtonDoubleAction;
            DButtonUpAction = settings.DButtonUpAction;
            DButtonDoubleAction = settings.DButtonDoubleAction;
        }

        /// <summary>
        /// Double actions have no initializer, so the parameterless constructor leaves them at the
        /// enum's default value.
        /// </summary>
        public TrackerButtonAction AButtonDoubleAction { get; set; }
        public TrackerButtonAction BButtonDoubleAction { get; set; }
        public TrackerButtonAction CButtonDoubleAction { get; set; }
        public TrackerButtonAction DButtonDoubleAction { get; set; }
    }
}
