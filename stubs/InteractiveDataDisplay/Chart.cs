// Stand-in for InteractiveDataDisplay.WPF's Chart (not served): compile-only, a content control holding the plotted
// graphs with the auto-fit switch that RoughnessEvaluation sets.
using System.Windows;
using System.Windows.Controls;

namespace InteractiveDataDisplay.WPF
{
    public class Chart : ContentControl
    {
        public static readonly DependencyProperty IsAutoFitEnabledProperty =
            DependencyProperty.Register(nameof(IsAutoFitEnabled), typeof(bool), typeof(Chart), new PropertyMetadata(true));

        public bool IsAutoFitEnabled
        {
            get => (bool)GetValue(IsAutoFitEnabledProperty);
            set => SetValue(IsAutoFitEnabledProperty, value);
        }
    }
}
