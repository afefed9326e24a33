/*
 * Path planning settings with preset management: preset names are listed in PresetsNames and are
 * added or deleted by name. Every property except EnableAutomaticProgramAdjustment is marked
 * JsonIgnore for Newtonsoft.Json. Several numeric values are nullable doubles.
 */
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    /// <summary> Path Planning Parameters </summary>
    public interface IPlanningSettings : IBaseSettings
    {
        [JsonIgnore] bool Crossing { get; set; }
        [JsonIgnore] double? LineWidthInPercent { get; set; }
        [JsonIgnore] double? MeasurementRobotSpeed { get; set; }
        [JsonIgnore] double? TiltAngle { get; set; }
        [JsonIgnore] bool IsTiltEnabled { get; set; }
        [JsonIgnore] double? MinScanPatchOverlap { get; set; }
        [JsonIgnore] double? ScanMargin { get; set; }
        [JsonIgnore] string SelectedPresetName { get; set; }
        [JsonIgnore] string ScanProfile { get; set; }
        /// <summary>
        /// As an ObservableCollection, it raises CollectionChanged when items are added or removed,
        /// so bound views can follow changes to the presets.
        /// </summary>
        [JsonIgnore] System.Collections.ObjectModel.ObservableCollection<string> PresetsNames { get; }
        bool EnableAutomaticProgramAdjustment { get; set; }
        void AddPreset(string presetName);
        void DeletePreset(string presetName);
    }
}
