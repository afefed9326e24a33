/*
 * Measurement settings subtype that adds the white-light settings interface and no members.
 */
using System;
using LanreFen.BlueFire.Core.Data.Measurements;

namespace BlueFire.Core.Data.Sensors.WhiteLight
{
    [Serializable] public class WhiteLightMeasurementSettings : MeasurementSettings, IWhiteLightMeasurementSettings
    {
    }
}
