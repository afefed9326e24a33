/*
 * Converts tracker-server status types into the core data model: points, device types and a full
 * TargetKey. ToTargetKey is the entry point. It calls the two ToTracker overloads for the locked
 * probe's device type and for the reflector position. A missing tip offset or reflector position
 * gets a default instead of an error.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using LanreFen.HW.Common;
using LanreFen.HW.TrackerServer;
using DeviceType = LanreFen.BlueFire.Core.Data.DeviceType;
using Point = LanreFen.BlueFire.Core.Math.Point;

namespace BlueFire.Core.Data.Sensors.Tracker
{
    public static class TrackerExtensions
    {
        /// <summary>
        /// Null in gives null out; otherwise X, Y and Z are copied into the core Point type.
        /// </summary>
        public static Point? ToTracker(this LanreFen.HW.Common.Point? point) => point is { } p
            ? new Point(p.X, p.Y, p.Z)
            : null;

        /// <summary>
        /// One-to-one enum mapping. Cu is listed explicitly but throws like any unknown value, so
        /// callers must filter it out first, as ToTargetKey does.
        /// </summary>
        public static DeviceType ToTracker(this LanreFen.HW.TrackerServer.DeviceType deviceType) => deviceType switch
        {
            LanreFen.HW.TrackerServer.DeviceType.None => DeviceType.DT_None,
            LanreFen.HW.TrackerServer.DeviceType.T => DeviceType.DT_Tracker,
            LanreFen.HW.TrackerServer.DeviceType.Th => DeviceType.DT_TrackerHead,
            LanreFen.HW.TrackerServer.DeviceType.C => DeviceType.DT_Camera,
            LanreFen.HW.TrackerServer.DeviceType.P => DeviceType.DT_Probe,
            LanreFen.HW.TrackerServer.DeviceType.Sw => DeviceType.DT_Switch,
            LanreFen.HW.TrackerServer.DeviceType.S => DeviceType.DT_Sensor,
            LanreFen.HW.TrackerServer.DeviceType.Cs => DeviceType.DT_ColorSensor,
            LanreFen.HW.TrackerServer.DeviceType.Cu => throw new ArgumentOutOfRangeException(nameof(deviceType), deviceType, null),
            _ => throw new ArgumentOutOfRangeException(nameof(deviceType), deviceType, null)
        };

        /// <summary>
        /// Returns null when the locked probe type is Cu, because the device-type mapping would
        /// throw for it.
        /// </summary>
        public static TargetKey? ToTargetKey(this SensorStatus status)
        {
            if (status.LockedProb == LanreFen.HW.TrackerServer.DeviceType.Cu)
                return null;

            // init with default values
            var offsetTcp = Transform.Identity;
            // Without a tip offset the identity transform is kept, so the key describes a tip with
            // no displacement.
            if (status.TipOffset is not null)
            {
                offsetTcp = Transform.Create(
                    status.TipOffset.X,
                    status.TipOffset.Y,
                    status.TipOffset.Z,
                    status.TipOffset.Rx,
                    status.TipOffset.Ry,
                    status.TipOffset.Rz);
            }

            // init with default values
            Point? offsetReflector = null;
            // A missing reflector position leaves ReflectorPosition null rather than setting it to
            // a zero point.
            if (status.ReflectorPosition is not null)
            {
                offsetReflector = status.ReflectorPosition.ToTracker();
            }

            // The remaining tip values are copied unchanged. Converting DeviceType here can still
            // throw for enum values outside the mapping.
            return new TargetKey
            {
                DeviceType = status.LockedProb.ToTracker(),
                SerialNumber = status.LockedProbSerialNum,
                ReflectorPosition = offsetReflector,
                TipSerialNumber = status.TipSerialNumber,
                TipOffset = offsetTcp,
                TipBallRadius = status.TipBallRadius,
                TipLength = status.TipLenght,
                TipShaftDiameter = status.TipShaftDiameter
            };
        }
    }
}
