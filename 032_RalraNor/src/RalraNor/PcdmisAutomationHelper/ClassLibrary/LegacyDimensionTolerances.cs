/*
 * Stores a dimension's axis text, its plus and minus tolerances, and its nominal value. Clone
 * copies all four, and CompareTo matches them using a fixed numeric tolerance.
 */
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class LegacyDimensionTolerances : ILegacyDimensionTolerances
	{
		private string axes = "ALL";
		private double plus;
		private double minus;
		private double nominal;

		public string Axes { get => axes; set => axes = value; }
		public double Plus { get => plus; set => plus = value; }
		public double Minus { get => minus; set => minus = value; }
		public double Nominal { get => nominal; set => nominal = value; }

		/// <summary>
		/// Nominal is not assigned here, so it keeps the double default of 0.0.
		/// </summary>
		public LegacyDimensionTolerances()
		{
			axes = "ALL";
			plus = 0.0;
			minus = 0.0;
		}

		/// <summary>
		/// Nominal stays 0.0 with this overload. Use the four-argument form to set it.
		/// </summary>
		public LegacyDimensionTolerances(string _axes, double _plus, double _minus)
		{
			this.axes = _axes;
			this.plus = _plus;
			this.minus = _minus;
		}

		public LegacyDimensionTolerances(string _axes, double _plus, double _minus, double _nominal)
		{
			this.axes = _axes;
			this.plus = _plus;
			this.minus = _minus;
			this.nominal = _nominal;
		}

		public object Clone()
		{
			return new LegacyDimensionTolerances(this.axes, this.plus, this.minus, this.nominal);
		}

		public int CompareTo(object obj)
		{
			if (obj is LegacyDimensionTolerances)
			{
				LegacyDimensionTolerances tol = obj as LegacyDimensionTolerances;
				// Axis strings must be exactly equal. The numeric values may differ by up to
				// 1e-05, so a plus of 0.05 matches 0.050004.
				if (axes != tol.axes ||
					Math.Abs(plus - tol.plus) > 1e-05 ||
					Math.Abs(minus - tol.minus) > 1e-05 ||
					Math.Abs(nominal - tol.nominal) > 1e-05
					)
				{
					return -1;
				}
				return 0;
			}
			return -1;
		}
	}
}
