/*
 * Holds the text of a PC-DMIS feature control frame dimension command so that two such dimensions
 * can be tested for sameness. Subclass constructors first call fromPcdmisCommand, which copies
 * each field as a string through cmd.GetText and gathers the indexed REF_ID and DIM_RPT_DATUM
 * entries into lists. They then call removeIdInfo, which erases the command's Id from the note and
 * heading texts. CompareTo matches every field declared here except Id, ignoring case, and returns
 * 0 on a full match and -1 otherwise. No value is parsed as a number at any step.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	/// <summary>
	/// Every value, tolerances and nominals included, is kept as the raw text the command returns,
	/// so comparisons are on strings: "0.10" and "0.1" count as different.
	/// </summary>
	public class FCFDimension : Element
	{
		/// <summary>
		/// Id is the only field declared here that CompareTo skips. removeIdInfo uses it as the
		/// text to erase, so it must be read before that call.
		/// </summary>
		private string id = string.Empty;
		public string Id { get { return id; } set { id = value; } }
		private string dimensionType = string.Empty;
		public string DimensionType { get { return dimensionType; } set { dimensionType = value; } }
		private string dimensionType2 = string.Empty;
		public string DimensionType2 { get { return dimensionType2; } set { dimensionType2 = value; } }
		/// <summary>
		/// Filled from REF_ID indices 1 upward. CompareTo requires the same count and the same
		/// entries in the same order.
		/// </summary>
		private List<string> refIds = new List<string>();
		public List<string> RefIds { get { return refIds; } set { refIds = value; } }
		private string sizeSymbol = string.Empty;
		public string SizeSymbol { get { return sizeSymbol; } set { sizeSymbol = value; } }
		private string nominal = string.Empty;
		public string Nominal { get { return nominal; } set { nominal = value; } }
		private string plusTol = string.Empty;
		public string PlusTol { get { return plusTol; } set { plusTol = value; } }
		private string minusTol = string.Empty;
		public string MinusTol { get { return minusTol; } set { minusTol = value; } }
		private string runoutType = string.Empty;
		public string RunoutType { get { return runoutType; } set { runoutType = value; } }
		private string line2Tol = string.Empty;
		public string Line2Tol { get { return line2Tol; } set { line2Tol = value; } }
		private string line2PlusTol = string.Empty;
		public string Line2PlusTol { get { return line2PlusTol; } set { line2PlusTol = value; } }
		private string line2MinusTol = string.Empty;
		public string Line2MinusTol { get { return line2MinusTol; } set { line2MinusTol = value; } }
		/// <summary>
		/// Filled like RefIds, from DIM_RPT_DATUM indices 1 upward, and compared in order the same
		/// way.
		/// </summary>
		private List<string> dimDatums = new List<string>();
		public List<string> DimDatums { get { return dimDatums; } set { dimDatums = value; } }
		private string line3PlusTol = string.Empty;
		public string Line3PlusTol { get { return line3PlusTol; } set { line3PlusTol = value; } }
		private string perUnitLength = string.Empty;
		public string PerUnitLength { get { return perUnitLength; } set { perUnitLength = value; } }
		private string composite = string.Empty;
		public string Composite { get { return composite; } set { composite = value; } }
		private string unitType = string.Empty;
		public string UnitType { get { return unitType; } set { unitType = value; } }
		/// <summary>
		/// The base read leaves this empty. FCFParallelism fills it from GRAPH_ANALYSIS index 1,
		/// while CadGraphicAnalysis2 takes index 2.
		/// </summary>
		private string cadGraphicAnalysis1 = string.Empty;
		public string CadGraphicAnalysis1 { get { return cadGraphicAnalysis1; } set { cadGraphicAnalysis1 = value; } }
		private string cadGraphicAnalysis2 = string.Empty;
		public string CadGraphicAnalysis2 { get { return cadGraphicAnalysis2; } set { cadGraphicAnalysis2 = value; } }
		private string textualAnalysis = string.Empty;
		public string TextualAnalysis { get { return textualAnalysis; } set { textualAnalysis = value; } }
		private string arrowMultiplier = string.Empty;
		public string ArrowMultiplier { get { return arrowMultiplier; } set { arrowMultiplier = value; } }
		private string arrowDensity = string.Empty;
		public string ArrowDensity { get { return arrowDensity; } set { arrowDensity = value; } }
		private string profileFormType = string.Empty;
		public string ProfileFormType { get { return profileFormType; } set { profileFormType = value; } }
		private string customizedDRF = string.Empty;
		public string CustomizedDRF { get { return customizedDRF; } set { customizedDRF = value; } }
		/// <summary>
		/// Filled by FCFFlatness and FCFParallelism from FCF_STANDARD_TYPE, not by the base read,
		/// yet it is still compared by the base CompareTo.
		/// </summary>
		private string standardType = string.Empty;
		public string StandardType { get { return standardType; } set { standardType = value; } }
		/// <summary>
		/// Read from the DESCRIPTION2 field. removeIdInfo strips the Id text from it before any
		/// comparison.
		/// </summary>
		private string note = string.Empty;
		public string Note { get { return note; } set { note = value; } }
		private string featType = string.Empty;
		public string FeatType { get { return featType; } set { featType = value; } }
		private string axis = string.Empty;
		public string Axis { get { return axis; } set { axis = value; } }
		private string axisNominal = string.Empty;
		public string AxisNominal { get { return axisNominal; } set { axisNominal = value; } }
		private string labelId = string.Empty;
		public string LabelId { get { return labelId; } set { labelId = value; } }
		private string showNoms = string.Empty;
		public string ShowNoms { get { return showNoms; } set { showNoms = value; } }
		private string showDetails = string.Empty;
		public string ShowDetails { get { return showDetails; } set { showDetails = value; } }
		private string showOptions = string.Empty;
		public string ShowOptions { get { return showOptions; } set { showOptions = value; } }
		private string rptDimensionTables = string.Empty;
		public string RptDimensionTables { get { return rptDimensionTables; } set { rptDimensionTables = value; } }
		private string line1TblHdr = string.Empty;
		public string Line1TblHdr { get { return line1TblHdr; } set { line1TblHdr = value; } }
		private string line2TblHdr = string.Empty;
		public string Line2TblHdr { get { return line2TblHdr; } set { line2TblHdr = value; } }
		private string line2FeatName = string.Empty;
		public string Line2FeatName { get { return line2FeatName; } set { line2FeatName = value; } }
		private string line2Bonus = string.Empty;
		public string Line2Bonus { get { return line2Bonus; } set { line2Bonus = value; } }
		private string line2DatumShft = string.Empty;
		public string Line2DatumShft { get { return line2DatumShft; } set { line2DatumShft = value; } }
		private string line2UnusedZone = string.Empty;
		public string Line2UnusedZone { get { return line2UnusedZone; } set { line2UnusedZone = value; } }
		private string line2OutTol = string.Empty;
		public string Line2OutTol { get { return line2OutTol; } set { line2OutTol = value; } }
		private string line2Dev = string.Empty;
		public string Line2Dev { get { return line2Dev; } set { line2Dev = value; } }
		private string line2Devpercent = string.Empty;
		public string Line2Devpercent { get { return line2Devpercent; } set { line2Devpercent = value; } }
		private string line2Devpercent2 = string.Empty;
		public string Line2Devpercent2 { get { return line2Devpercent2; } set { line2Devpercent2 = value; } }
		private string line2DevpercentNom = string.Empty;
		public string Line2DevpercentNom { get { return line2DevpercentNom; } set { line2DevpercentNom = value; } }
		private string line2Use2Deviations = string.Empty;
		public string Line2Use2Deviations { get { return line2Use2Deviations; } set { line2Use2Deviations = value; } }
		private string line2Axis = string.Empty;
		public string Line2Axis { get { return line2Axis; } set { line2Axis = value; } }
		private string line2Nominal = string.Empty;
		public string Line2Nominal { get { return line2Nominal; } set { line2Nominal = value; } }
		private string line2Meas = string.Empty;
		public string Line2Meas { get { return line2Meas; } set { line2Meas = value; } }
		private string line2Max = string.Empty;
		public string Line2Max { get { return line2Max; } set { line2Max = value; } }
		private string line2Min = string.Empty;
		public string Line2Min { get { return line2Min; } set { line2Min = value; } }
		private string line2Isbilateral = string.Empty;
		public string Line2Isbilateral { get { return line2Isbilateral; } set { line2Isbilateral = value; } }
		private string line2NumZones = string.Empty;
		public string Line2NumZones { get { return line2NumZones; } set { line2NumZones = value; } }
		private string summaryTblHdr = string.Empty;
		public string SummaryTblHdr { get { return summaryTblHdr; } set { summaryTblHdr = value; } }
		private string dimHeading = string.Empty;
		public string DimHeading { get { return dimHeading; } set { dimHeading = value; } }
		private string simultEval = string.Empty;
		public string SimultEval { get { return simultEval; } set { simultEval = value; } }
		private string useAxis = string.Empty;
		public string UseAxis { get { return useAxis; } set { useAxis = value; } }
		/// <summary>
		/// Filled by FCFParallelism from OUTPUT_TYPE. The base read leaves it empty.
		/// </summary>
		private string outputType = string.Empty;
		public string OutputType { get { return outputType; } set { outputType = value; } }
		private string toleranceZoneType = string.Empty;
		public string ToleranceZoneType { get { return toleranceZoneType; } set { toleranceZoneType = value; } }
		private string toleranceZoneType1 = string.Empty;
		public string ToleranceZoneType1 { get { return toleranceZoneType1; } set { toleranceZoneType1 = value; } }
		/// <summary>
		/// Read from the TP_MODIFIER field.
		/// </summary>
		private string dimensionMaterialCondition = string.Empty;
		public string DimensionMaterialCondition { get { return dimensionMaterialCondition; } set { dimensionMaterialCondition = value; } }
		/// <summary>
		/// Leaves every field empty. Subclass constructors fill the fields by calling
		/// fromPcdmisCommand and then removeIdInfo, in that order.
		/// </summary>
		public FCFDimension()
		{

		}
		/// <summary>
		/// Removes every occurrence of Id from Note and the four heading texts, so that CompareTo,
		/// which compares those texts but not Id, can match two dimensions that differ only in
		/// their ID. Example: with Id "FCF1", a DimHeading of "FCF1 POSITION" becomes " POSITION".
		/// Any other dimension whose heading reduces to the same text then compares equal on that
		/// field.
		/// </summary>
		public virtual void removeIdInfo()
		{
			// If Id is empty, string.Replace throws ArgumentException. This step therefore needs a
			// command that supplied an ID.
			Note = Note.Replace(Id, "");
			Line1TblHdr = Line1TblHdr.Replace(Id, "");
			Line2TblHdr = Line2TblHdr.Replace(Id, "");
			SummaryTblHdr = SummaryTblHdr.Replace(Id, "");
			DimHeading = DimHeading.Replace(Id, "");
		}
		/// <summary>
		/// Works as an equality test rather than an ordering: it returns only 0 or -1, never a
		/// positive value. The checks run in a fixed order, and the first differing field returns
		/// at once.
		/// </summary>
		public override int CompareTo(object obj)
		{
			// Null, or any object that is not an FCFDimension, fails this test and gets -1.
			if (obj is FCFDimension)
			{
				FCFDimension other = obj as FCFDimension;
				// Each check ignores case, so "Tp" matches "TP".
				if (String.Compare(DimensionType, other.DimensionType, true) != 0) return -1;
				if (String.Compare(DimensionType2, other.DimensionType2, true) != 0) return -1;
				if (String.Compare(SizeSymbol, other.SizeSymbol, true) != 0) return -1;
				if (String.Compare(Nominal, other.Nominal, true) != 0) return -1;
				if (String.Compare(PlusTol, other.PlusTol, true) != 0) return -1;
				if (String.Compare(MinusTol, other.MinusTol, true) != 0) return -1;
				if (String.Compare(RunoutType, other.RunoutType, true) != 0) return -1;
				if (String.Compare(Line2Tol, other.Line2Tol, true) != 0) return -1;
				if (String.Compare(Line2PlusTol, other.Line2PlusTol, true) != 0) return -1;
				if (String.Compare(Line2MinusTol, other.Line2MinusTol, true) != 0) return -1;
				if (String.Compare(Line3PlusTol, other.Line3PlusTol, true) != 0) return -1;
				if (String.Compare(PerUnitLength, other.PerUnitLength, true) != 0) return -1;
				if (String.Compare(Composite, other.Composite, true) != 0) return -1;
				if (String.Compare(UnitType, other.UnitType, true) != 0) return -1;
				if (String.Compare(CadGraphicAnalysis1, other.CadGraphicAnalysis1, true) != 0) return -1;
				if (String.Compare(CadGraphicAnalysis2, other.CadGraphicAnalysis2, true) != 0) return -1;
				if (String.Compare(TextualAnalysis, other.TextualAnalysis, true) != 0) return -1;
				if (String.Compare(ArrowMultiplier, other.ArrowMultiplier, true) != 0) return -1;
				if (String.Compare(ArrowDensity, other.ArrowDensity, true) != 0) return -1;
				if (String.Compare(ProfileFormType, other.ProfileFormType, true) != 0) return -1;
				if (String.Compare(CustomizedDRF, other.CustomizedDRF, true) != 0) return -1;
				if (String.Compare(StandardType, other.StandardType, true) != 0) return -1;
				// Note and the heading fields below are compared after removeIdInfo has erased the
				// Id. Dimensions with IDs FCF1 and FCF2 whose headings differ only by those IDs
				// can still match.
				if (String.Compare(Note, other.Note, true) != 0) return -1;
				if (String.Compare(FeatType, other.FeatType, true) != 0) return -1;
				if (String.Compare(Axis, other.Axis, true) != 0) return -1;
				if (String.Compare(AxisNominal, other.AxisNominal, true) != 0) return -1;
				if (String.Compare(LabelId, other.LabelId, true) != 0) return -1;
				if (String.Compare(ShowNoms, other.ShowNoms, true) != 0) return -1;
				if (String.Compare(ShowDetails, other.ShowDetails, true) != 0) return -1;
				if (String.Compare(ShowOptions, other.ShowOptions, true) != 0) return -1;
				if (String.Compare(RptDimensionTables, other.RptDimensionTables, true) != 0) return -1;
				if (String.Compare(Line1TblHdr, other.Line1TblHdr, true) != 0) return -1;
				if (String.Compare(Line2TblHdr, other.Line2TblHdr, true) != 0) return -1;
				if (String.Compare(Line2FeatName, other.Line2FeatName, true) != 0) return -1;
				if (String.Compare(Line2Bonus, other.Line2Bonus, true) != 0) return -1;
				if (String.Compare(Line2DatumShft, other.Line2DatumShft, true) != 0) return -1;
				if (String.Compare(Line2UnusedZone, other.Line2UnusedZone, true) != 0) return -1;
				if (String.Compare(Line2OutTol, other.Line2OutTol, true) != 0) return -1;
				if (String.Compare(Line2Dev, other.Line2Dev, true) != 0) return -1;
				if (String.Compare(Line2Devpercent, other.Line2Devpercent, true) != 0) return -1;
				if (String.Compare(Line2Devpercent2, other.Line2Devpercent2, true) != 0) return -1;
				if (String.Compare(Line2DevpercentNom, other.Line2DevpercentNom, true) != 0) return -1;
				if (String.Compare(Line2Use2Deviations, other.Line2Use2Deviations, true) != 0) return -1;
				if (String.Compare(Line2Axis, other.Line2Axis, true) != 0) return -1;
				if (String.Compare(Line2Nominal, other.Line2Nominal, true) != 0) return -1;
				if (String.Compare(Line2Meas, other.Line2Meas, true) != 0) return -1;
				if (String.Compare(Line2Max, other.Line2Max, true) != 0) return -1;
				if (String.Compare(Line2Min, other.Line2Min, true) != 0) return -1;
				if (String.Compare(Line2Isbilateral, other.Line2Isbilateral, true) != 0) return -1;
				if (String.Compare(Line2NumZones, other.Line2NumZones, true) != 0) return -1;
				if (String.Compare(SummaryTblHdr, other.SummaryTblHdr, true) != 0) return -1;
				if (String.Compare(DimHeading, other.DimHeading, true) != 0) return -1;
				if (String.Compare(SimultEval, other.SimultEval, true) != 0) return -1;
				if (String.Compare(OutputType, other.OutputType, true) != 0) return -1;
				if (String.Compare(ToleranceZoneType, other.ToleranceZoneType, true) != 0) return -1;
				if (String.Compare(ToleranceZoneType1, other.ToleranceZoneType1, true) != 0) return -1;
				if (String.Compare(DimensionMaterialCondition, other.DimensionMaterialCondition, true) != 0) return -1;
				if (String.Compare(UseAxis, other.UseAxis, true) != 0) return -1;
				// A count check comes first so the indexed loop never reads past the other list.
				// Order matters: ["A","B"] and ["B","A"] differ.
				if (RefIds.Count != other.RefIds.Count) return -1;
				for (int i = 0; i < RefIds.Count; i++)
				{
					if (String.Compare(RefIds[i], other.RefIds[i], true) != 0) return -1;
				}
				if (DimDatums.Count != other.DimDatums.Count) return -1;
				for (int i = 0; i < DimDatums.Count; i++)
				{
					if (String.Compare(DimDatums[i], other.DimDatums[i], true) != 0) return -1;
				}
				// Reached only when every scalar field and every list entry has matched.
				return 0;
			}
			return -1;
		}
		/// <summary>
		/// Copies each field from the command as text, mostly at index 0. Subclasses call this
		/// through base and then read their own extra fields.
		/// </summary>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			// Id is read first because removeIdInfo later depends on it.
			Id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
			DimensionType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GDT_SYMBOL, 0);
			DimensionType2 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GDT_SYMBOL2, 0);
			SizeSymbol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SIZE_SYMBOL, 0);
			Nominal = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0);
			PlusTol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
			MinusTol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0);
			RunoutType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FCF_RUNOUT_TYPE, 0);
			DimensionMaterialCondition = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 0);
			Line2Tol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_TOL, 0);
			Line2PlusTol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_PLUSTOL, 0);
			Line2MinusTol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_MINUSTOL, 0);
			Line3PlusTol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE3_PLUSTOL, 0);
			PerUnitLength = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.PERUNIT_LENGTH, 0);
			Composite = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.COMPOSITE, 0);
			UnitType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.UNIT_TYPE, 0);
			// GRAPH_ANALYSIS is indexed: this base read takes index 2 only, and FCFParallelism
			// reads index 1.
			CadGraphicAnalysis2 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 2);
			TextualAnalysis = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TEXT_ANALYSIS, 0);
			ArrowMultiplier = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ARROW_MULTIPLIER, 0);
			ArrowDensity = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ARROW_DENSITY, 0);
			ProfileFormType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.PROFILE_FORM_TYPE, 0);
			CustomizedDRF = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.CUSTOMIZED_DRF, 0);
			Note = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DESCRIPTION2, 0);
			FeatType = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FEAT_TYPE, 0);
			Axis = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.AXIS, 0);
			AxisNominal = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.AXIS_NOMINAL, 0);
			LabelId = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LABEL_ID, 0);
			ShowNoms = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SHOW_NOMS, 0);
			ShowDetails = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
			ShowOptions = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SHOW_OPTIONS, 0);
			RptDimensionTables = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.RPT_DIMENSION_TABLES, 0);
			Line1TblHdr = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE1_TBLHDR, 0);
			Line2TblHdr = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_TBLHDR, 0);
			Line2FeatName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_FEATNAME, 0);
			Line2Bonus = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_BONUS, 0);
			Line2DatumShft = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_DATUMSHFT, 0);
			Line2UnusedZone = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_UNUSEDZONE, 0);
			Line2OutTol = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_OUTTOL, 0);
			Line2Dev = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_DEV, 0);
			Line2Devpercent = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_DEVPERCENT, 0);
			Line2Devpercent2 = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_DEVPERCENT2, 0);
			Line2DevpercentNom = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_DEVPERCENT_NOM, 0);
			Line2Use2Deviations = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_USE2DEVIATIONS, 0);
			Line2Axis = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_AXIS, 0);
			Line2Nominal = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_NOMINAL, 0);
			Line2Meas = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_MEAS, 0);
			Line2Max = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_MAX, 0);
			Line2Min = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_MIN, 0);
			Line2Isbilateral = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_ISBILATERAL, 0);
			Line2NumZones = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LINE2_NUMZONES, 0);
			SummaryTblHdr = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SUMMARY_TBLHDR, 0);
			DimHeading = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_HEADING, 0);
			SimultEval = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SIMULT_EVAL, 0);
			UseAxis = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.USE_AXIS, 0);
			// Indexed entries start at 1 and are read until the first empty string, so an empty
			// entry ends the list. Example: if indices 1 and 2 return "A" and "B" and index 3
			// returns "", RefIds gains A and B, and index ends at 3.
			int index = 1;
			string temp = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, index);
			while(temp != string.Empty)
			{
				RefIds.Add(temp);
				++index;
				temp = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, index);
			}
			// Reset to 1 so the datum list also starts at index 1.
			index = 1;
			temp = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_RPT_DATUM, index);
			while (temp != string.Empty)
			{
				DimDatums.Add(temp);
				++index;
				temp = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_RPT_DATUM, index);
			}
			// There is no failure path, so the base-result checks in the subclasses always pass.
			return true;
		}
		public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
		{
			return true;
		}
	}
}
