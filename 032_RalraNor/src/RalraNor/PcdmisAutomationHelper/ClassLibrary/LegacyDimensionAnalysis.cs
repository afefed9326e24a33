/*
 * Stores the textual and graphical analysis flags and the arrow multiplier for a dimension. It
 * supports copying through Clone and an equality check through CompareTo.
 */
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class LegacyDimensionAnalysis : ILegacyDimensionAnalysis
	{
		private bool textual;
		private bool graphical;
		/// <summary>
		/// The arrow multiplier defaults to 10.0.
		/// </summary>
		private double multiplier = 10.0;

		public bool Textual { get => textual; set => textual = value; }
		public bool Graphical { get => graphical; set => graphical = value; }
		public double Multiplier { get => multiplier; set => multiplier = value; }

		public LegacyDimensionAnalysis()
		{
			textual = false;
			graphical = false;
			multiplier = 10.0;
		}

		public LegacyDimensionAnalysis(bool _textual, bool _grapgical, double _multiplier)
		{
			this.textual = _textual;
			this.graphical = _grapgical;
			this.multiplier = _multiplier;
		}

		public object Clone()
		{
			return new LegacyDimensionAnalysis(this.textual, this.graphical, this.multiplier);
		}
		/// <summary>
		/// Returns 0 when both flags are equal and the multipliers are within 1e-05, and -1
		/// otherwise. It never returns 1.
		/// </summary>
		public int CompareTo(object obj)
		{
			if (obj is LegacyDimensionAnalysis)
			{
				LegacyDimensionAnalysis analysis = obj as LegacyDimensionAnalysis;
				if (textual != analysis.Textual ||
					graphical != analysis.graphical ||
					Math.Abs(this.multiplier - analysis.multiplier) > 1e-05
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
