/*
 * Holds one dimension's settings and results and copies them between a PCDLRN dimension command
 * and this object. fromPcdmisCommand reads the command into the fields, and toPcdmisCommand writes
 * them back as text and toggle fields. Subclasses call both of these first, then handle their own
 * fields. The analysis and tolerance settings live in separate owned objects that the copy
 * constructor clones, so Clone returns an independent copy. CompareTo works as an equality test
 * with a fixed tolerance, not as an ordering.
 */
using System;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class LegacyDimension : Element, ILegacyDimension
	{
		private string id = string.Empty;
		private string uid = string.Empty;
		private UnitTypeEnum units = UnitTypeEnum.MM;
		private LegacyDimensionOutputTypeEnum outputType = LegacyDimensionOutputTypeEnum.BOTH;
		private ILegacyDimensionAnalysis analysis;
		private ILegacyDimensionTolerances tolerances;
		private bool display;
		private double measured;
		private double max;
		private double min;
		private double deviation;
		private double outTol;
		private double standardDeviation;
		private string feat1 = string.Empty;
		private string feat2 = string.Empty;
		private string feat3 = string.Empty;
		private string errorMessage = string.Empty;

		public override string ID { get => id; set => id = value; }
		public override string UID { get => uid; set => uid = value; }
		public UnitTypeEnum Units { get => units; set => units = value; }
		public LegacyDimensionOutputTypeEnum OutputType { get => outputType; set => outputType = value; }
		public ILegacyDimensionAnalysis Analysis { get => analysis; set => analysis = value; }
		public ILegacyDimensionTolerances Tolerances { get => tolerances; set => tolerances = value; }
		public bool Display { get => display; set => display = value; }
		public double Measured { get => measured; set => measured = value; }
		public double Max { get => max; set => max = value; }
		public double Min { get => min; set => min = value; }
		public double Deviation { get => deviation; set => deviation = value; }
		public double OutTol { get => outTol; set => outTol = value; }
		public double StandardDeviation { get => standardDeviation; set => standardDeviation = value; }
		public string Feat1 { get => feat1; set => feat1 = value; }
		public string Feat2 { get => feat2; set => feat2 = value; }
		public string Feat3 { get => feat3; set => feat3 = value; }
		public string ErrorMessage { get => errorMessage; set => errorMessage = value; }


		/// <summary>
		/// Starts in millimetres with BOTH output and creates fresh analysis and tolerance objects,
		/// so Analysis and Tolerances are non-null until a setter replaces them.
		/// </summary>
		public LegacyDimension()
		{
			id = string.Empty;
			uid = string.Empty;
			units = UnitTypeEnum.MM;
			outputType = LegacyDimensionOutputTypeEnum.BOTH;
			analysis = new LegacyDimensionAnalysis();
			tolerances = new LegacyDimensionTolerances();
			display = false;
			measured = 0.0;
			max = 0.0;
			min = 0.0;
			deviation = 0.0;
			outTol = 0.0;
			standardDeviation = 0.0;
		}

		/// <summary>
		/// Needs a non-null source whose Analysis and Tolerances are the concrete
		/// LegacyDimensionAnalysis and LegacyDimensionTolerances classes.
		/// </summary>
		public LegacyDimension(LegacyDimension dimension)
		{
			this.id = dimension.ID;
			this.uid = dimension.UID;
			this.units = dimension.Units;
			this.outputType = dimension.OutputType;
			// If Analysis is another ILegacyDimensionAnalysis implementation or null, the as-cast
			// yields null and the Clone call throws.
			this.analysis = (dimension.Analysis as LegacyDimensionAnalysis).Clone() as ILegacyDimensionAnalysis;
			this.tolerances = (dimension.Tolerances as LegacyDimensionTolerances).Clone() as ILegacyDimensionTolerances;
			this.display = dimension.Display;
			this.measured = dimension.Measured;
			this.max = dimension.Max;
			this.min = dimension.Min;
			this.deviation = dimension.Deviation;
			this.outTol = dimension.OutTol;
			this.standardDeviation = dimension.StandardDeviation;
			this.feat1 = dimension.Feat1;
			this.feat2 = dimension.Feat2;
			this.feat3 = dimension.Feat3;
		}

		/// <summary>
		/// Returns false for a command that is not a dimension, and for any exception. Fields
		/// assigned before an exception keep their new values.
		/// </summary>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			try
			{
				if (cmd.IsDimension == false) return false;
				
				PCDLRN.DimensionCmd dim = cmd.DimensionCommand;
				id = dim.ID;
				// Any unit other than MM is stored as INCH.
				units = dim.Units == PCDLRN.UNITTYPE.MM ? UnitTypeEnum.MM : UnitTypeEnum.INCH;
				analysis.Textual = dim.TextualAnalysis;
				analysis.Graphical = dim.GraphicalAnalysis;
				analysis.Multiplier = dim.ArrowMultiplier;

                // Output modes that are not listed fall back to BOTH, the same as the default.
                switch (dim.OutputMode)
                {
					case PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH:
						outputType = LegacyDimensionOutputTypeEnum.BOTH;
						break;
					case PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_STATS:
						outputType = LegacyDimensionOutputTypeEnum.STATISTICS;
						break;
					case PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_REPORT:
						outputType = LegacyDimensionOutputTypeEnum.REPORT;
						break;
					case PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_NONE:
						outputType = LegacyDimensionOutputTypeEnum.NONE;
						break;
						default:
						outputType = LegacyDimensionOutputTypeEnum.BOTH;
						break;
                }

				// Axes are read from the command's generic AXIS text field, not from the
				// DimensionCmd object.
				tolerances.Axes = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.AXIS);
				tolerances.Plus = dim.Plus;
				tolerances.Minus = dim.Minus;
				tolerances.Nominal = dim.NOMINAL;
				measured = dim.Measured;
				max = dim.Max;
				min = dim.Min;
				deviation = dim.Deviation;
				outTol = dim.OutTol;
				feat1 = dim.Feat1;
				feat2 = dim.Feat2;
				feat3 = dim.Feat3;
			}
			catch (Exception)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Returns false on any exception, but fields written before the failure stay written on
		/// the command.
		/// </summary>
		public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			try
			{
				// An empty ID is skipped, so the command keeps whatever ID it already has.
				if(!string.IsNullOrEmpty(this.ID)) cmd.PutText(this.ID, PCDLRN.ENUM_FIELD_TYPES.ID);
				// Toggle index 2 means MM or enabled and 1 means INCH or disabled. For example,
				// Graphical true writes toggle 2.
				cmd.SetToggleString(this.units == UnitTypeEnum.MM ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.UNIT_TYPE);
				cmd.SetToggleString(this.analysis.Graphical ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS);
				cmd.SetToggleString(this.analysis.Textual ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TEXT_ANALYSIS);
				// Numbers are written with double.ToString(), which formats them using the current
				// culture.
				cmd.PutText(this.analysis.Multiplier.ToString(), PCDLRN.ENUM_FIELD_TYPES.ARROW_MULTIPLIER);
				cmd.PutText(this.tolerances.Nominal.ToString(), PCDLRN.ENUM_FIELD_TYPES.NOMINAL);
				cmd.PutText(this.tolerances.Plus.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL);
				cmd.PutText(this.tolerances.Minus.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL);
				// The enum's numeric value is passed unchanged as the toggle index.
				cmd.SetToggleString((int)this.outputType, PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE);
				cmd.PutText(this.tolerances.Axes, PCDLRN.ENUM_FIELD_TYPES.AXIS);
				cmd.PutText(this.min.ToString(), PCDLRN.ENUM_FIELD_TYPES.DIM_MIN);
				cmd.PutText(this.max.ToString(), PCDLRN.ENUM_FIELD_TYPES.DIM_MAX);

				// Feature names are set through the DimensionCmd object rather than through text
				// fields.
				PCDLRN.DimensionCmd dim = cmd.DimensionCommand;

                dim.Feat1 = this.feat1;
                dim.Feat2 = this.feat2;
                dim.Feat3 = this.feat3;
            }
			catch (Exception)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Returns 0 only when every field matches and -1 otherwise, never 1. Objects that are not
		/// a LegacyDimension also return -1. Doubles match when they differ by at most 1e-05:
		/// 0.10000 and 0.100008 match, but 0.10000 and 0.10002 do not.
		/// </summary>
		public override int CompareTo(object obj)
		{
			if (obj is LegacyDimension)
			{
				LegacyDimension dim = obj as LegacyDimension;
				// Deviation is checked first, and it is the only mismatch that records
				// ErrorMessage. Every other mismatch returns -1 and leaves ErrorMessage as it was.
				if (Math.Abs(this.deviation - dim.deviation) > 1e-05)
				{
					errorMessage = string.Format("Dimension deviation{0} did not match target value{1}", this.deviation, dim.Deviation);
					return -1;
                }
				if (this.id != dim.ID ||
					this.units != dim.Units ||
					this.outputType != dim.OutputType ||
					(this.analysis as LegacyDimensionAnalysis).CompareTo(dim.Analysis) != 0 ||
					(this.tolerances as LegacyDimensionTolerances).CompareTo(dim.Tolerances) != 0 ||
					Math.Abs(this.measured - dim.Measured) > 1e-05 ||
					Math.Abs(this.max - dim.Max) > 1e-05 ||
					Math.Abs(this.min - dim.Min) > 1e-05 ||
					Math.Abs(this.outTol - dim.OutTol) > 1e-05 ||
					Math.Abs(this.standardDeviation - dim.StandardDeviation) > 1e-05 ||
					this.feat1 != dim.Feat1 ||
					this.feat2 != dim.Feat2 ||
					this.feat3 != dim.Feat3 ||
					this.display != dim.Display
					)
				{
					return -1;
				}
				return 0;
			}
			return -1;
		}

		public override object Clone()
		{
			return new LegacyDimension(this);
		}
	}
}
