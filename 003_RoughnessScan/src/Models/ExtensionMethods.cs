using RoughnessClassLibrary;
using CytaVik.Toolkit.Graphics;
using CytaVik.Toolkit.MathTools;

namespace RoughnessScan.Models
{
	public static class ExtensionMethods
	{
		/// <summary>
		/// Returns the signed unit axis for the largest component, or null when the two largest
		/// magnitudes are equal, where no single axis dominates.
		/// </summary>
		public static Point3 GetClosestAxisVector(this Point3 vector)
		{
			double maxValue = System.Math.Max(System.Math.Abs(vector.I), System.Math.Abs(vector.J));
			maxValue = System.Math.Max(maxValue, System.Math.Abs(vector.K));

			// More than one component at the largest magnitude means a tie, e.g. (0.6, -0.6, 0.1).
			int maxCount = (maxValue - System.Math.Abs(vector.I) < RoughnessMath.DoublePrecision ? 1 : 0)
			    + (maxValue - System.Math.Abs(vector.J) < RoughnessMath.DoublePrecision ? 1 : 0)
			    + (maxValue - System.Math.Abs(vector.K) < RoughnessMath.DoublePrecision ? 1 : 0);
			if (maxCount > 1)
			{
				return null;
			}
			// Casting truncates, so only the largest component becomes ±1, e.g. (0.2, -0.9, 0.1)
			// gives (0, -1, 0).
			return new Point3((int)(vector.I / maxValue), (int)(vector.J / maxValue), (int)(vector.K / maxValue));
		}

		/// <summary>
		/// Builds a format with the given decimal count; e.g. 2.5 with 3 digits gives "2.5", or
		/// "2.500" with displayZero.
		/// </summary>
		public static string ToFormattedString(this double value, int digit, bool displayZero = false)
		{
			string format = "{0:0.";
			for (int i = 0; i < digit; i++)
			{
				format += displayZero ? "0" : "#";
			}
			format += "}";

			return string.Format(format, value);
		}
	}
}
