/*
 * Plain data record for one sensor, where every field keeps its default except maestroUniqueId,
 * which gets a fresh instance.
 */
using System;

namespace ScanLibCSharpNS
{
	public class CSSensorInfo
	{
		public String sensorId;
		public CSProbeType type;
		public CSMSensorStatus status;
		public String sensorSerialNumber;
		public Boolean sensorFirstTimeConnected;

		public readonly CSMaestroMuid maestroUniqueId = new CSMaestroMuid();
		
		public CSSensorInfo()
		{
		}
	}
}
