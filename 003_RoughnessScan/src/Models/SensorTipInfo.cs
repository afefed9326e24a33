/*
 * Holds the geometry of a roughness sensor tip, with defaults set in the constructor, and works
 * out how deep the conical tip sits in a hole.
 */
using System.Collections.Generic;
using RoughnessClassLibrary;
using CytaVik.Toolkit.MathTools;
using Math = System.Math;

namespace RoughnessScan.Models
{
	public class SensorTipInfo
	{
		public double SensorNeedleToPinOffset1 { get; set; }
		public double SensorNeedleToPinOffset2 { get; set; }
		public double SensorStrokeLength { get; set; }
		public Point3 TipNormalVector { get; set; }
		public Point3 TipScanVector { get; set; }
		public double TipAngleTolerance { get; set; }
		public double ConeLargeDiameter { get; set; }
		public double ConeSmallDiameter { get; set; }
		public double ConeLength { get; set; }
		public List<int> FrequencyOptions { get; set; }

		public SensorTipInfo()
		{
			SensorNeedleToPinOffset1 = 3.0;
			SensorNeedleToPinOffset2 = 0;
			SensorStrokeLength = 15;
			TipNormalVector = new Point3();
			TipScanVector = new Point3();
			TipAngleTolerance = 0.2;
			ConeLargeDiameter = 10.0;
			ConeSmallDiameter = 4.5;
			ConeLength = 4.0;
			FrequencyOptions = new List<int>();
		}

		/// <summary>
		/// Scalar values are copied, but the two vectors and the frequency list are assigned, so
		/// both objects then share those instances.
		/// </summary>
		public void copyFrom(SensorTipInfo sensorTipInfo)
		{
			SensorNeedleToPinOffset1 = sensorTipInfo.SensorNeedleToPinOffset1;
			SensorNeedleToPinOffset2 = sensorTipInfo.SensorNeedleToPinOffset2;
			SensorStrokeLength = sensorTipInfo.SensorStrokeLength;
			TipNormalVector = sensorTipInfo.TipNormalVector;
			TipScanVector = sensorTipInfo.TipScanVector;
			TipAngleTolerance = sensorTipInfo.TipAngleTolerance;
			ConeLargeDiameter = sensorTipInfo.ConeLargeDiameter;
			ConeSmallDiameter = sensorTipInfo.ConeSmallDiameter;
			ConeLength = sensorTipInfo.ConeLength;
			FrequencyOptions = sensorTipInfo.FrequencyOptions;
		}

		/// <summary>
		/// Linear interpolation along the cone gives the depth at which the cone's diameter equals
		/// the hole's. With the defaults, a hole of 7 gives 4 × (7 − 4.5) / (10 − 4.5) ≈ 1.82, a
		/// hole of 4.5 gives 0 and a hole of 10 gives the full 4.
		/// </summary>
		public double calculateSelfCenteringDepth(double holeDiameter)
		{
			return ConeLength * (holeDiameter - ConeSmallDiameter) / (ConeLargeDiameter - ConeSmallDiameter);
		}
	}
}
