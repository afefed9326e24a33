// Stand-in for InteractiveDataDisplay.WPF's LineGraph (not served): compile-only, a polyline of data points with the
// stroke that RoughnessEvaluation sets.
using System.Windows;
using System.Windows.Media;

namespace InteractiveDataDisplay.WPF
{
    /// <summary>
    /// Holds the properties only and draws nothing, so Points never appear on screen. The library's
    /// LineGraph renders its Points as a polyline inside the chart.
    /// </summary>
    public class LineGraph : FrameworkElement
    {
        public static readonly DependencyProperty PointsProperty =
            DependencyProperty.Register(nameof(Points), typeof(PointCollection), typeof(LineGraph), new PropertyMetadata(null));
        public static readonly DependencyProperty StrokeProperty =
            DependencyProperty.Register(nameof(Stroke), typeof(Brush), typeof(LineGraph), new PropertyMetadata(Brushes.Black));
        public static readonly DependencyProperty StrokeThicknessProperty =
            DependencyProperty.Register(nameof(StrokeThickness), typeof(double), typeof(LineGraph), new PropertyMetadata(1.0));
        public static readonly DependencyProperty StrokeDashArrayProperty =
            DependencyProperty.Register(nameof(StrokeDashArray), typeof(DoubleCollection), typeof(LineGraph), new PropertyMetadata(null));

        public PointCollection Points
        {
            get => (PointCollection)GetValue(PointsProperty);
            set => SetValue(PointsProperty, value);
        }

        public Brush Stroke
        {
            get => (Brush)GetValue(StrokeProperty);
            set => SetValue(StrokeProperty, value);
        }

        public double StrokeThickness
        {
            get => (double)GetValue(StrokeThicknessProperty);
            set => SetValue(StrokeThicknessProperty, value);
        }

        public DoubleCollection StrokeDashArray
        {
            get => (DoubleCollection)GetValue(StrokeDashArrayProperty);
            set => SetValue(StrokeDashArrayProperty, value);
        }
    }
}
