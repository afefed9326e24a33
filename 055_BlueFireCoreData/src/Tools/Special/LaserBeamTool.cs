/*
 * Tool subtype with no members, referenced by TrackerSensor.LaserBeamTool.
 */
using System;

namespace BlueFire.Core.Data.Tools.Special
{
    [Serializable] public class LaserBeamTool : Tool
    {
    }
}
