/*
 * Turns measurement results into a PDF report. Callers set the plain properties, and createReport
 * copies them into a ReportTemplateViewModel, formatting numbers to DisplayPrecision decimals and
 * choosing filter texts. It then builds a ReportTemplate on that view model, lays the page out at
 * a fixed size, draws the section and grid lines, and prints the page to the given file through
 * PdfPrinter. Layout has to come before the plotting and the size query, since it is what sets the
 * page's ActualWidth and ActualHeight.
 */
using RougnnessEvaluation.Models;
using RougnnessEvaluation.Properties;
using RoughnessEvaluation.Models;
using PcDmisViews.Services;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Windows;
using System.Windows.Media;
using InteractiveDataDisplay.WPF;

namespace RougnnessEvaluation.Report
{
    public class RoughnessPdfReporter
    {
        /// <summary>
        /// Plain auto-properties set by the caller before createReport; none of them are checked
        /// here.
        /// </summary>
        public string CommandId { get; set; }
        public string FeatureId { get; set; }
        public int DisplayPrecision { get; set; }
        public string Unit { get; set; }
        public string PartName { get; set; }
        public string SerialNumber { get; set; }
        public string RevisionNumber { get; set; }
        public int StatsCount { get; set; }
        /// <summary>
        /// Must be set before createReport, which reads many of its members.
        /// </summary>
        public EvaluationParameters Parameters { get; set; }

        public PointCollection PProfileChartData { get; set; }
        public PointCollection WProfileChartData { get; set; }
        public PointCollection RProfileChartData { get; set; }
        public PointCollection WkProfileChartData { get; set; }
        public PointCollection RkProfileChartData { get; set; }

        public List<DimensionDefinition> NeedsReportedDimensions { get; set; }

        /// <summary>
        /// Only this list and the five profile collections have defaults. The Rmr data and the line
        /// lists stay null unless the caller sets them, and the plot calls in createReport walk the
        /// line lists.
        /// </summary>
        public List<double> MeasuredValues { get; set; } = new List<double>();
        public string StandardName { get; set; }

        public Range RmrSlaveAxisRange { get; set; }
        public PointCollection RmrChartData { get; set; }

        public List<PointCollection> RmrGridLinesChartData { get; set; }

        public List<PointCollection> PrimarySectionLinesChartData { get; set; }

        public List<PointCollection> RoughnessSectionLinesChartData { get; set; }

        public bool IsInch { get; set; }
        public bool RmrNeedDisplay { get; set; }
        public string PdfReportChartPrimaryProfile { get; set; }
        public string PdfReportChartRoughnessProfile { get; set; }

        /// <summary>
        /// Empty collections, so a report can still be built when no profile data is set.
        /// </summary>
        public RoughnessPdfReporter()
        {
            PProfileChartData = new PointCollection();
            WProfileChartData = new PointCollection();
            RProfileChartData = new PointCollection();
            WkProfileChartData = new PointCollection();
            RkProfileChartData = new PointCollection();
        }

        /// <summary>
        /// Numbers use the format "{0:F" + DisplayPrecision + "}", so at precision 3 a value of 0.8
        /// becomes "0.800"; these follow the current culture, while the timestamp uses the
        /// invariant culture. PointDistance is multiplied by 1000 first, so 0.0015 at precision 2
        /// becomes "1.50". A filter setting of 0 selects the plain name and any other value the
        /// robust one. λs and λf show FilterOff, an empty unit and "-" when switched off, and a
        /// null travel unit becomes an empty string.
        /// </summary>
        public void createReport(string fileName)
        {
            // The printer is given the target path first, and then any existing file at that path
            // is deleted.
            var pdf = new PdfPrinter();
            pdf.SetFileFullName(fileName);
            /////删除原有文件
            if (File.Exists(fileName))
            {
                File.Delete(fileName);
            }

            var viewModel = new ReportTemplateViewModel()
            {
                CommandId = CommandId,
                FeatureId = FeatureId,
                Unit = Unit,
                PartName = PartName,
                SerialNumber = SerialNumber,
                RevisionNumber = RevisionNumber,
                StatsCount = StatsCount,
                DateTime = System.DateTime.Now.ToString(provider: CultureInfo.InvariantCulture),
                Parameters = Parameters,
                DisplayPrecision = DisplayPrecision,
                LambdaC = string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.LambdaC),
                LambdaCUnit = Parameters.LambdaCUnitString,

                LambdaS = Parameters.LambdaSIsOn ? string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.LambdaS) : Resources.FilterOff,
                LambdaSUnit = Parameters.LambdaSIsOn ? Parameters.LambdaSUnitString : string.Empty,
                LambdaF = Parameters.LambdaFIsOn ? string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.LambdaF) : Resources.FilterOff,
                LambdaFUnit = Parameters.LambdaFIsOn ? Parameters.LambdaFUnitString : string.Empty,

                Lt = string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.Lt),
                LtUnit = Parameters.LtUnitString,
                Ln = string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.Ln),
                LnUnit = Parameters.LnUnitString,
                Sections = string.Format(format: "{0}", arg0: Parameters.NumberOfRSections),
                PointDistance = string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.PointDistance * 1000),
                PointDistanceUnit = Parameters.PointDistanceUnitString,
                PreTravel = string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.PreTravel),
                PreTravelUnit = Parameters.PreTravelUnitString ?? "",
                PostTravel = string.Format(format: "{0:F" + DisplayPrecision.ToString() + "}", arg0: Parameters.PostTravel),
                PostTravelUnit = Parameters.PostTravelUnitString ?? "",
                PolynomialDegree = string.Format(format: "{0}", arg0: Parameters.PolynomialDegree),

                PProfileChartData = this.PProfileChartData,
                WProfileChartData = this.WProfileChartData,
                RProfileChartData = this.RProfileChartData,
                WkProfileChartData = this.WkProfileChartData,
                RkProfileChartData = this.RkProfileChartData,

                RmrChartData = this.RmrChartData,
                RmrGridLinesChartData = this.RmrGridLinesChartData,

                PrimarySectionLinesChartData = this.PrimarySectionLinesChartData,
                RoughnessSectionLinesChartData = this.RoughnessSectionLinesChartData,

                NeedsReportedDimensions = NeedsReportedDimensions,

                RmrSlaveAxisRange = this.RmrSlaveAxisRange,
                StandardName = StandardName,

                PdfReportChartRoughnessProfile = PdfReportChartRoughnessProfile,
                PdfReportChartPrimaryProfile = PdfReportChartPrimaryProfile,
                LambdaCFilterNameIso4287 = Parameters.ISO4287LambdaCGaussFilter == 0 ? Resources.GaussFilter : Resources.RobustGaussFilter,
                LambdaCFilterNameIso13565 = Parameters.ISO13565LambdaCGaussFilter == 0 ? Resources.DoubleGaussFilter : Resources.RobustGaussFilter,
                LambdaSFilterName = Parameters.LambdaSIsOn ? Parameters.LambdaSGaussFilter == 0 ? Resources.GaussFilter : Resources.RobustGaussFilter : "-",
                LambdaFFilterName = Parameters.LambdaFIsOn ? Parameters.LambdaFGaussFilter == 0 ? Resources.GaussFilter : Resources.RobustGaussFilter : "-",

                MeasuredValues = this.MeasuredValues,
                IsInch = this.IsInch,
                RmrNeedDisplay = this.RmrNeedDisplay
            };

            var template = new ReportTemplate(viewModel);
            // The page is measured and arranged at 1024 by 1448 units, then UpdateLayout runs, so
            // its elements have sizes before lines are added and before ActualWidth and
            // ActualHeight are read for the print size.
            var pageSize = new Size(width: 1024, height: 1448);
            template.Measure(pageSize);

            template.Arrange(new Rect(location: PointExtension.ZeroPoint, size: pageSize));
            template.UpdateLayout();

            // Auto-fit is switched on for the PProfilesPlotter element only.
            template.PProfilesPlotter.IsAutoFitEnabled = true;
            // Section lines are read from the view model and grid lines from this object; both
            // point to the same lists assigned above.
            template.plotRoughnessProfileSectionLines(viewModel.RoughnessSectionLinesChartData);
            template.plotPrimaryProfileSectionLines(viewModel.PrimarySectionLinesChartData);
            template.plotRmrGridLines(this.RmrGridLinesChartData);

            // The printer gets the whole laid-out page, starting from its top-left corner.
            pdf.SetView(template);
            pdf.SetViewSize(template.ActualWidth, template.ActualHeight);
            pdf.SetViewStartPoint(0, 0);
            pdf.Print();
        }
    }
}
