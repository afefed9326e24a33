/*
 * Copies three analysis-output switches and an arrow multiplier between this object and one
 * segment of a PC-DMIS command. ToCommand writes them and FromCommand reads them back, both at the
 * same 1-based segment index.
 */
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class AnalysisOption
    {
        public bool IsReportTextual { get; set; }

        public bool IsReportGraphic { get; set; }

        public bool IsCadGraphic { get; set; }

        public double? ArrowMultiplier { get; set; }

        public void ToCommand(PCDLRN.Command cmd, int segmentIndex = 1)
        {
            cmd.SetToggleString(IsReportTextual.ToOffOnIntPlusOne(), PCDLRN.ENUM_FIELD_TYPES.TEXT_ANALYSIS, segmentIndex);
            cmd.SetToggleString(IsCadGraphic.ToOffOnIntPlusOne(), PCDLRN.ENUM_FIELD_TYPES.CAD_GRAPH_ANALYSIS, segmentIndex);
            cmd.SetToggleString(IsReportGraphic.ToOffOnIntPlusOne(), PCDLRN.ENUM_FIELD_TYPES.REPORT_GRAPH_ANALYSIS, segmentIndex);
            // A null ArrowMultiplier becomes an empty string here, because Nullable ToString
            // returns "" when there is no value.
            cmd.PutText(ArrowMultiplier.ToString(), PCDLRN.ENUM_FIELD_TYPES.ARROW_MULTIPLIER, segmentIndex);
        }

        public void FromCommand(PCDLRN.Command cmd, int segmentIndex = 1)
        {
            // A toggle value of 1 reads as off, and any value above 1 reads as on.
            IsReportTextual = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TEXT_ANALYSIS, segmentIndex) > 1;
            IsCadGraphic = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.CAD_GRAPH_ANALYSIS, segmentIndex) > 1;
            IsReportGraphic = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.REPORT_GRAPH_ANALYSIS, segmentIndex) > 1;
            ArrowMultiplier = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ARROW_MULTIPLIER, segmentIndex).ToDouble();
        }
    }
}
