using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Shapes;

namespace ServiceTool
{
    /// <summary>
    /// The shock event's graph: the X, Y and Z acceleration of each sample of a recorded shock, one line each. The
    /// service tool draws it and shows it as a dialog, again for each shock event chosen (closing only hides it).
    /// </summary>
    public class ShockGraphUC : Window
    {
        private readonly Canvas _plot = new Canvas { Width = 480, Height = 240, Background = Brushes.White };
        private readonly TextBlock _legend = new TextBlock { Margin = new Thickness(4) };

        public ShockGraphUC()
        {
            Title = "Shock";
            SizeToContent = SizeToContent.WidthAndHeight;
            ResizeMode = ResizeMode.NoResize;
            var panel = new StackPanel { Margin = new Thickness(8) };
            panel.Children.Add(_plot);
            panel.Children.Add(_legend);
            Content = panel;
            Closing += (sender, e) =>
            {
                e.Cancel = true;
                Hide();
            };
        }

        /// <summary>Draws the three acceleration curves over the sample numbers.</summary>
        public void DrawGraph(double[] sampleNumbers, int[] xValues, int[] yValues, int[] zValues)
        {
            _plot.Children.Clear();
            if (sampleNumbers.Length == 0)
            {
                return;
            }
            double minX = sampleNumbers.Min(), maxX = sampleNumbers.Max();
            int[] all = xValues.Concat(yValues).Concat(zValues).ToArray();
            double minY = System.Math.Min(0, all.Min()), maxY = System.Math.Max(0, all.Max());
            double spanX = maxX > minX ? maxX - minX : 1d, spanY = maxY > minY ? maxY - minY : 1d;

            Point ToPlot(double x, double y) => new Point((x - minX) / spanX * _plot.Width, _plot.Height - (y - minY) / spanY * _plot.Height);

            _plot.Children.Add(new Line { X1 = 0, X2 = _plot.Width, Y1 = ToPlot(minX, 0).Y, Y2 = ToPlot(minX, 0).Y, Stroke = Brushes.LightGray });
            AddCurve(sampleNumbers, xValues, Brushes.Red, ToPlot);
            AddCurve(sampleNumbers, yValues, Brushes.Green, ToPlot);
            AddCurve(sampleNumbers, zValues, Brushes.Blue, ToPlot);
            _legend.Text = $"X red, Y green, Z blue; {minY} to {maxY}";
        }

        private void AddCurve(double[] samples, int[] values, Brush brush, System.Func<double, double, Point> toPlot)
        {
            var line = new Polyline { Stroke = brush, StrokeThickness = 1 };
            for (int i = 0; i < samples.Length && i < values.Length; i++)
            {
                line.Points.Add(toPlot(samples[i], values[i]));
            }
            _plot.Children.Add(line);
        }
    }
}
