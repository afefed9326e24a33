/*
 * Models one segment of a geometric tolerance and moves it to and from a GeoTol's PCDLRN command.
 * GeoTolSegment handles the common fields: type, tolerance, math type, zone type, orientation,
 * analysis option and up to three datums. The profile and position subclasses call the base method
 * first and then add their own fields for the same segment index. FromCommand fills the object in
 * place and returns it, so a caller can keep using the returned segment. Datums are written only
 * when set, but reading always creates all three.
 */
using PCDLRN;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.GeoTolCommands
{
	public class GeoTolProfileSegment : GeoTolSegment
	{
		public UnequallyDisposedOrDynamicProfile UnequallyDisposedOrDynamicProfile { get; set; }
		public double UnequallyDisposedZone { get; set; }
		

        public override void ToCommand(GeoTol geoTol, SegmentType segmentType, int segmentIndex)
        {
            base.ToCommand(geoTol, segmentType, segmentIndex);
            // The enum is stored as its integer value in text, and FromCommand parses it back with
            // int.Parse, so the field must hold a plain integer when read.
            geoTol.PcdCommand.PutText(((int)UnequallyDisposedOrDynamicProfile).ToString(), ENUM_FIELD_TYPES.UNEQUAL_TOL_LINE2, segmentIndex);
			geoTol.PcdCommand.PutText(UnequallyDisposedZone.ToString(), ENUM_FIELD_TYPES.UNEQUAL_TOL_ZONE_LINE2, segmentIndex);
		}

        public override GeoTolSegment FromCommand(GeoTol geoTol, int segmentIndex)
        {
            base.FromCommand(geoTol, segmentIndex);
            UnequallyDisposedOrDynamicProfile = (UnequallyDisposedOrDynamicProfile)int.Parse(geoTol.PcdCommand.GetText(ENUM_FIELD_TYPES.UNEQUAL_TOL_LINE2, segmentIndex));
            UnequallyDisposedZone = geoTol.PcdCommand.GetText(ENUM_FIELD_TYPES.UNEQUAL_TOL_ZONE_LINE2, segmentIndex).ToDouble();
            return this;
        }
    }
    public class GeoTolPositionSegment : GeoTolSegment
	{
		public BoundarySymbolType SegmentBoundary { get; set; }
		public bool IsProjectedZoneUsed { get; set; }
		public double ProjectedZone { get; set; }
        public List<string> SummaryAxis { get; set; }

        public override void ToCommand(GeoTol geoTol, SegmentType segmentType, int segmentIndex)
        {
            base.ToCommand(geoTol, segmentType, segmentIndex);
			// The boundary modifier is written at index 1 under the segment's qualifier, whatever
			// segmentIndex is, and FromCommand reads that same index.
			geoTol.PcdCommand.SetToggleStringEx(SegmentBoundary.ToIntPlusOne(), ENUM_FIELD_TYPES.TP_MODIFIER, 1, $"SEG={segmentIndex}");
            geoTol.PcdCommand.PutTextEx(IsProjectedZoneUsed ? "1" : "0", ENUM_FIELD_TYPES.USE_AXIS, segmentIndex, $"SEG={segmentIndex}");
			geoTol.PcdCommand.PutTextEx(ProjectedZone.ToString(), ENUM_FIELD_TYPES.DIM_LENGTH, segmentIndex, $"SEG={segmentIndex}");
            // Summary axis entries go to consecutive indices starting at 1, in list order; a null
            // or empty list writes nothing.
            if (SummaryAxis != null)
            {
                int i = 1;
                foreach(var dim in SummaryAxis)
                {
                    geoTol.PcdCommand.PutTextEx(dim, ENUM_FIELD_TYPES.SUMMARY_AXIS, i, $"SEG={segmentIndex}");
                    i++;
                }
            }
		}

		public override GeoTolSegment FromCommand(GeoTol geoTol, int segmentIndex)
		{
			base.FromCommand(geoTol, segmentIndex);
			var segmentBoundaryStr = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.TP_MODIFIER, 1, $"SEG={segmentIndex}");
			// MMC and LMC texts map to MMB and LMB; "__" and any other text fall back to RFS.
			SegmentBoundary = segmentBoundaryStr switch
			{
				"RFS" => BoundarySymbolType.RFS,
				"MMC" => BoundarySymbolType.MMB,
				"LMC" => BoundarySymbolType.LMB,
				"__" => BoundarySymbolType.RFS, // Attempts to emulate DMIS behavior of default RFS
				_ => BoundarySymbolType.RFS
			};
			// True only when the field text is exactly "(P)"; any other text, such as "0", gives
			// false.
			IsProjectedZoneUsed = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.USE_AXIS, segmentIndex, $"SEG={segmentIndex}") == "(P)";
			ProjectedZone = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.DIM_LENGTH, segmentIndex, $"SEG={segmentIndex}").ToDouble();
			return this;
		}
	}

	public class GeoTolSegment
    {
		/// <summary>
		/// AnalysisOption is created here so that ToCommand and FromCommand can call it without a
		/// null check.
		/// </summary>
		public GeoTolSegment()
        {
			AnalysisOption = new AnalysisOption();
        }
        /// <summary>
        /// Form tolerance, i.e. 0.2
        /// </summary>
        public double Tolerance { get; set; }
		/// <summary>
		/// Primary datum reference letter (i.e. A)
		/// </summary>
		public GeoTolDatum PrimaryDatum { get; set; }
		/// <summary>
		/// Secondary datum reference letter (i.e. B)
		/// </summary>
		public GeoTolDatum SecondaryDatum { get; set; }
		/// <summary>
		/// Tertiary datum reference letter (i.e. C)
		/// </summary>
		public GeoTolDatum TertiaryDatum { get; set; }

		public AnalysisOption AnalysisOption { get; set; }
		/// <summary>
		/// NOT MATH TYPE but yes math type. "DEFAULT" or best fit
		/// </summary>
		public FeatureFittingMathType FeatureMathType { get; set; }
		/// <summary>
		/// OZ M, OZ N, etc
		/// </summary>
		public ToleranceZoneType ToleranceZoneType { get; set; }
		public Vector OrientationVector { get; set; }
		/// <summary>
		/// Writes run in a fixed order: first the chained GeoTol fields, then the analysis option,
		/// then the datums in slots 1, 2 and 3. A null datum is skipped and writes nothing to its
		/// slot.
		/// </summary>
		public virtual void ToCommand(GeoTol geoTol, SegmentType segmentType, int segmentIndex)
        {
            // Math type, zone type and orientation vector are written at segmentIndex.
            geoTol.SegmentTypeToCommand(segmentType, segmentIndex)
				  .SegmentToleranceToCommand(Tolerance, segmentIndex)
				  .SegmentToleranceZoneMathTypeToCommand(FeatureMathType, segmentIndex)
				  .ToleranceZoneTypeToCommand(ToleranceZoneType, segmentIndex)
				  .OrientationVectorToCommand(OrientationVector, segmentIndex);
			AnalysisOption.ToCommand(geoTol.PcdCommand, segmentIndex);
			PrimaryDatum?.ToCommand(geoTol, segmentIndex, 1);
			SecondaryDatum?.ToCommand(geoTol, segmentIndex, 2);
			TertiaryDatum?.ToCommand(geoTol, segmentIndex, 3);
		}

        public virtual GeoTolSegment FromCommand(GeoTol geoTol, int segmentIndex)
        {
			Tolerance = geoTol.PcdCommand.GetText(ENUM_FIELD_TYPES.FORM_TOLERANCE, segmentIndex).ToDouble();
			// Only the text "DEFAULT" gives DEFAULT; any other text, including an empty one, is
			// taken as BEST_FIT.
			FeatureMathType = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.BF_MATH_TYPE, segmentIndex, "TOLZONEMATHTYPE") == "DEFAULT" ? FeatureFittingMathType.DEFAULT : FeatureFittingMathType.BEST_FIT;
			AnalysisOption.FromCommand(geoTol.PcdCommand, segmentIndex);
			// Each datum is replaced with a new object and read from its slot. Earlier datum
			// objects are dropped even when the command holds no datum in that slot.
			PrimaryDatum = new();
            PrimaryDatum.FromCommand(geoTol, segmentIndex, 1);
			SecondaryDatum = new();
			SecondaryDatum?.FromCommand(geoTol, segmentIndex, 2);
			TertiaryDatum = new();
			TertiaryDatum?.FromCommand(geoTol, segmentIndex, 3);
			return this;
		}
	}
}
