/*
 * Code-behind for the report page, which takes its bindings from a ReportTemplateViewModel and
 * adds LineGraph overlays to named grids. RoughnessPdfReporter builds the page, lays it out and
 * then calls the plot methods before printing. Each plot call only adds children and removes
 * nothing, so calling one twice draws its lines twice.
 */
using System.Collections.Generic;
using System.Windows.Controls;
using System.Windows.Media;
using InteractiveDataDisplay.WPF;
namespace RougnnessEvaluation.Report
{
    /// <summary>
    /// Interaction logic for ReportTemplate.xaml
    /// </summary>
    public partial class ReportTemplate : Page
    {
        /// <summary>
        /// Stays null when the parameterless constructor is used.
        /// </summary>
        private readonly ReportTemplateViewModel viewModel;

        public ReportTemplate()
        {
            InitializeComponent();

            this.DataContext = viewModel;
        }

        /// <summary>
        /// Sets DataContext before InitializeComponent, so the view model is already in place when
        /// the markup's bindings are first set up.
        /// </summary>
        public ReportTemplate(ReportTemplateViewModel viewModel)
        {
            this.viewModel = viewModel;
            this.DataContext = viewModel;
            InitializeComponent();
        }

        /// <summary>
        /// The first and last lines are drawn solid gray; inner lines are dashed dark gray and
        /// share one dash collection. Example: with four lines, indexes 0 and 3 are solid and 1 and
        /// 2 are dashed; a single line is solid. Graphs are named SectionLine0 upward.
        /// </summary>
        private void plotSectionLines(List<PointCollection> sectionLines, ref Grid grid)
        {
            DoubleCollection dashes = new DoubleCollection() { 5, 5 };
            for (int i = 0; i < sectionLines.Count; i++)
            {
                LineGraph measuredLineGraph = new LineGraph()
                {
                    Name = "SectionLine" + (i).ToString(),
                    StrokeThickness = 1,
                    Points = sectionLines[i]
                };
                if (i == 0 || i == (sectionLines.Count - 1))
                {
                    measuredLineGraph.Stroke = Brushes.Gray;
                }
                else
                {
                    measuredLineGraph.Stroke = Brushes.DarkGray;
                    measuredLineGraph.StrokeDashArray = dashes;
                }

                grid.Children.Add(measuredLineGraph);
            }
        }

        /// <summary>
        /// Both wrappers share the drawing logic and differ only in the target grid.
        /// </summary>
        public void plotRoughnessProfileSectionLines(List<PointCollection> sectionLines) =>
            this.plotSectionLines(sectionLines, ref this.RProfileLines);

        public void plotPrimaryProfileSectionLines(List<PointCollection> sectionLines) =>
            this.plotSectionLines(sectionLines, ref this.PProfileLines);

        /// <summary>
        /// Adds one thin dashed dark-gray graph per line to RmrLines, named from RmrGridLine1
        /// upward; each graph gets its own dash collection.
        /// </summary>
        public void plotRmrGridLines(List<PointCollection> gridLines)
        {
            var i = 1;
            foreach (var line in gridLines)
            {
                var measuredLineGraph = new LineGraph();
                this.RmrLines.Children.Add(measuredLineGraph);
                measuredLineGraph.Name = "RmrGridLine" + (i).ToString();
                measuredLineGraph.StrokeThickness = 0.6;
                measuredLineGraph.Points = line;
                measuredLineGraph.Stroke = Brushes.DarkGray;
                DoubleCollection dashes = new DoubleCollection() { 5, 5 };
                measuredLineGraph.StrokeDashArray = dashes;
                i++;
            }
        }
    }
}
