/*
 * Binding source for the report page. Every property is kept in the base class's Get/Set store,
 * and most hold text that RoughnessPdfReporter has already formatted. The rest are point
 * collections that the page plots. The constructor gives each chart collection an empty default so
 * the page has data to bind to before values arrive. The reporter replaces most values in an
 * object initializer right after construction. getProfileLimits lets a caller fold a profile's Y
 * values into a running minimum and maximum.
 */
using InteractiveDataDisplay.WPF;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using RougnnessEvaluation.Models;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;

namespace RougnnessEvaluation.Report
{
    public class ReportTemplateViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Identifiers and part details are plain text set by the reporter and not checked here.
        /// </summary>
        public string CommandId
        {
            get => Get<string>();
            set => Set(value);
        }
        public string FeatureId
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// The reporter uses this number of decimals to build the "F" format strings for the length
        /// and filter values below.
        /// </summary>
        public int DisplayPrecision
        {
            get => Get<int>();
            set => Set(value);
        }
        public string Unit
        {
            get => Get<string>();
            set => Set(value);
        }
        public string PartName
        {
            get => Get<string>();
            set => Set(value);
        }
        public string SerialNumber
        {
            get => Get<string>();
            set => Set(value);
        }
        public string RevisionNumber
        {
            get => Get<string>();
            set => Set(value);
        }
        public int StatsCount
        {
            get => Get<int>();
            set => Set(value);
        }
        public string DateTime
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// Already formatted text, not a number, so the page shows it as given; LambdaS and LambdaF
        /// hold the FilterOff resource text, with an empty unit, when that filter is off.
        /// </summary>
        public string LambdaC
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaCUnit
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaS
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaSUnit
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaF
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaFUnit
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// Ln and Lt each pair with their own unit property; the reporter formats all four.
        /// </summary>
        public string Ln
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LtUnit
        {
            get => Get<string>();
            set => Set(value);
        }

        public string Lt
        {
            get => Get<string>();
            set => Set(value);
        }

        public string LnUnit
        {
            get => Get<string>();
            set => Set(value);
        }
        public string PreTravel
        {
            get => Get<string>();
            set => Set(value);
        }
        public string PreTravelUnit
        {
            get => Get<string>();
            set => Set(value);
        }
        public string PostTravel
        {
            get => Get<string>();
            set => Set(value);
        }
        public string PostTravelUnit
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// Holds the degree as text formatted with "{0}", so it has no decimals.
        /// </summary>
        public string PolynomialDegree
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// Number of sections as text, taken from the parameters' NumberOfRSections.
        /// </summary>
        public string Sections
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// The reporter fills this with the parameter value times 1000, formatted to
        /// DisplayPrecision decimals.
        /// </summary>
        public string PointDistance
        {
            get => Get<string>();
            set => Set(value);
        }
        public string PointDistanceUnit
        {
            get => Get<string>();
            set => Set(value);
        }
        public bool IsInch
        {
            get => Get<bool>();
            set => Set(value);
        }
        /// <summary>
        /// Fully qualified because the using directives import RougnnessEvaluation.Models, a
        /// differently spelled namespace; this selects EvaluationParameters from
        /// RoughnessEvaluation.Models.
        /// </summary>
        public RoughnessEvaluation.Models.EvaluationParameters Parameters
        {
            get => Get<RoughnessEvaluation.Models.EvaluationParameters>();
            set => Set(value);
        }
        /// <summary>
        /// Profile point series; the reporter assigns its own collections, so both objects refer to
        /// the same instances.
        /// </summary>
        public PointCollection PProfileChartData
        {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection RProfileChartData
        {
            get => Get<PointCollection>();
            set => Set(value);
        }
        public PointCollection RkProfileChartData
        {
            get => Get<PointCollection>();
            set => Set(value);
        }

        public PointCollection WProfileChartData
        {
            get => Get<PointCollection>();
            set => Set(value);
        }
        public PointCollection WkProfileChartData
        {
            get => Get<PointCollection>();
            set => Set(value);
        }

        /// <summary>
        /// Dimensions chosen for the report, passed through from the reporter unchanged.
        /// </summary>
        public List<DimensionDefinition> NeedsReportedDimensions
        {
            get => Get<List<DimensionDefinition>>();
            set => Set(value);
        }
        public string StandardName
        {
            get => Get<string>();
            set => Set(value);
        }
        /// <summary>
        /// Each filter name is a resource text the reporter picks from a filter setting, with 0
        /// meaning the non-robust variant; the LambdaS and LambdaF names are "-" when that filter
        /// is off.
        /// </summary>
        public string LambdaCFilterNameIso4287
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaCFilterNameIso13565
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaSFilterName
        {
            get => Get<string>();
            set => Set(value);
        }
        public string LambdaFFilterName
        {
            get => Get<string>();
            set => Set(value);
        }

        public List<double> MeasuredValues
        {
            get => Get<List<double>>();
            set => Set(value);
        }
        /// <summary>
        /// Defaults to 0 to 1 in the constructor until the reporter supplies its own range.
        /// </summary>
        public Range RmrSlaveAxisRange
        {
            get => Get<Range>();
            set => Set(value);
        }
        public PointCollection RmrChartData
        {
            get => Get<PointCollection>();
            set => Set(value);
        }

        /// <summary>
        /// The reporter passes these line lists to ReportTemplate's plot methods, which add one
        /// LineGraph per entry.
        /// </summary>
        public List<PointCollection> RmrGridLinesChartData
        {
            get => Get<List<PointCollection>>();
            set => Set(value);
        }

        public List<PointCollection> PrimarySectionLinesChartData
        {
            get => Get<List<PointCollection>>();
            set => Set(value);
        }

        public List<PointCollection> RoughnessSectionLinesChartData
        {
            get => Get<List<PointCollection>>();
            set => Set(value);
        }

        /// <summary>
        /// Passed through from the reporter as is.
        /// </summary>
        public bool RmrNeedDisplay
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Caption texts for the two charts, passed through from the reporter.
        /// </summary>
        public string PdfReportChartPrimaryProfile
        {
            get => Get<string>();
            set => Set(value);
        }

        public string PdfReportChartRoughnessProfile
        {
            get => Get<string>();
            set => Set(value);
        }

        /// <summary>
        /// The reporter's object initializer overwrites these defaults, with null too when its own
        /// values are unset.
        /// </summary>
        public ReportTemplateViewModel()
        {
            PProfileChartData = new PointCollection();

            RProfileChartData = new PointCollection();
            RkProfileChartData = new PointCollection();

            WProfileChartData = new PointCollection();
            WkProfileChartData = new PointCollection();

            RmrSlaveAxisRange = new Range(0, 1);
            RmrChartData = new PointCollection();
            RmrGridLinesChartData = new List<PointCollection>();

            PrimarySectionLinesChartData = new List<PointCollection>();
            RoughnessSectionLinesChartData = new List<PointCollection>();
        }

        /// <summary>
        /// Only widens the limits the caller passes in: min drops to any lower Y and max rises to
        /// any higher Y, and an empty collection leaves both unchanged. Example: seeded with max =
        /// min = 0, points with Y values -2 and 3 give min -2 and max 3. Because the seeds take
        /// part, the result always includes them.
        /// </summary>
        public void getProfileLimits(PointCollection profileChartData, ref double max, ref double min)
        {
            foreach (var points in profileChartData)
            {
                if (min > points.Y)
                {
                    min = points.Y;
                }
                if (max < points.Y)
                {
                    max = points.Y;
                }
            }
        }
    }
}
