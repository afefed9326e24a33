/*
 * Describes a measurement target such as a device with an optional tip. Equality depends only on
 * serial number, device type and tip serial number. The three string setters store null as an
 * empty string, so null and empty values compare and hash the same. The name, face count, tip
 * geometry and reflector position do not affect equality.
 */
using LanreFen.BlueFire.Core.Math;
using System;
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable]
    public class TargetKey
    {
        private string _deviceName = "";
        private string _serialNumber = "";
        private string _tipSerialNumber = "";

        public string DeviceName
        {
            get => _deviceName;
            set
            {
                // DeviceName follows the same null-to-empty rule, even though it plays no part in
                // equality.
                if (string.IsNullOrEmpty(value))
                {
                    _deviceName = string.Empty;
                    return;
                }
                _deviceName = value;
            }
        }

        public string SerialNumber
        {
            get => _serialNumber;
            set
            {
                // Null and empty both store string.Empty, so a key with a missing serial number
                // equals one with an empty serial number.
                if (string.IsNullOrEmpty(value))
                {
                    _serialNumber = string.Empty;
                    return;
                }
                _serialNumber = value;
            }
        }

        public int NumOfFaces { get; set; }

        public DeviceType DeviceType { get; set; }

        public string TipSerialNumber
        {
            get => _tipSerialNumber;
            set
            {
                if (string.IsNullOrEmpty(value))
                {
                    _tipSerialNumber = string.Empty;
                    return;
                }
                _tipSerialNumber = value;
            }
        }
        public double TipLength { get; set; }
        public Transform TipOffset { get; set; }
        public double TipBallRadius { get; set; }
        public double TipShaftDiameter { get; set; }

        public Point ReflectorPosition { get; set; }

        public override bool Equals(object obj)
        {
            TargetKey other = obj as TargetKey;
            // DeviceName, NumOfFaces, the tip geometry and ReflectorPosition are ignored, so two
            // keys that differ only in those are equal. No == operator is defined, so == still
            // compares references.
            return other != null && ((((SerialNumber == other.SerialNumber) && (DeviceType == other.DeviceType)) && (TipSerialNumber == other.TipSerialNumber)));
        }

        /// <summary>
        /// Mixes the same three fields that Equals compares, using a fixed seed and multiplier, so
        /// keys that are equal also hash the same.
        /// </summary>
        public override int GetHashCode() => (
                               (unchecked(-1233418648 * -1521134295) +
                               EqualityComparer<string>.Default.GetHashCode(SerialNumber)) *
                               -1521134295 +
                               DeviceType.GetHashCode()) *
                               -1521134295 +
                               EqualityComparer<string>.Default.GetHashCode(TipSerialNumber);

        public override string ToString()
        {
            // DeviceName and the tip geometry are not included in this text.
            return $"[TargetKey - SerialNumber: {SerialNumber}, DeviceType: {DeviceType}, TipSerialNumber: {TipSerialNumber}, NumOfFaces: {NumOfFaces}, ReflectorPosition: {ReflectorPosition}]";
        }
    }
}
