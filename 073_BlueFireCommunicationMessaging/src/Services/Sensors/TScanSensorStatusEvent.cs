/*
 * Sensor status event holding a scanner's state: locked probe, its serial number, active face,
 * readiness flags and reflector position.
 */
using System;
using BlueFire.Communication.Messaging.Services.Sensors;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
	[Serializable]
	public class TScanSensorStatusEvent : SensorStatusEvent
	{
		public ProbeType LockedProb { get; set; }

		public string LockedProbSerialNum { get; set; }

		public int ActiveFaceId { get; set; }

		public bool IsLaserLocked { get; set; }

		public bool IsReadyToMove { get; set; }

		public bool Is6DStatusValid { get; set; }

		public bool IsScannerStarted { get; set; }

		public bool IsScannerReady { get; set; }

		public bool IsMeasuring { get; set; }

		public Point ReflectorPosition { get; set; }

		public override string ToString()
		{
			// Prints only part of the state; the laser-lock, 6D, scanner and measuring flags are
			// left out.
			return $"T-Scan Status: Locked On {LockedProb} SerialNum {LockedProbSerialNum} ActiveFaceID {ActiveFaceId} ReflectorPosition {ReflectorPosition}, IsReadyToMove {IsReadyToMove}";
		}
	}
}
