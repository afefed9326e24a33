/*
 * Point cloud display settings event; since it has no parameterless constructor, it can only be
 * built by copying an existing ICloudOfPointsSettings.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    public class CloudOfPointsSettingsChangedEvent : SettingsChangedEvent, ICloudOfPointsSettings
    {
        public int PointsCloudSparse { get; set; }
        public bool DisplayCloudNormal { get; set; }

        public CloudOfPointsSettingsChangedEvent(ICloudOfPointsSettings cloudOfPointsSettings)
        {
            PointsCloudSparse = cloudOfPointsSettings.PointsCloudSparse;
            DisplayCloudNormal = cloudOfPointsSettings.DisplayCloudNormal;
        }
    }
}
