// Stand-in for Telerik UI for WPF's RadNumericUpDown: a number with its range and steps (RangeBase), whole numbers
// only when IsInteger, and its edit and display settings.
using System;
using System.Windows;
using System.Windows.Controls.Primitives;

namespace Telerik.Windows.Controls
{
    /// <summary>
    /// With IsInteger set, each new Value is rounded by Math.Round, with halves going to even (2.5
    /// gives 2); setting IsInteger later leaves the current value unrounded.
    /// </summary>
    public enum ScrollMode
    {
        None,
        NoAcceleration,
        Acceleration,
    }

    public enum ValueFormat
    {
        Numeric,
        Currency,
        Percentage,
    }

    public class RadNumericUpDown : RangeBase
    {
        public static readonly DependencyProperty IsIntegerProperty =
            DependencyProperty.Register(nameof(IsInteger), typeof(bool), typeof(RadNumericUpDown));
        public static readonly DependencyProperty IsEditableProperty =
            DependencyProperty.Register(nameof(IsEditable), typeof(bool), typeof(RadNumericUpDown), new PropertyMetadata(true));

        static RadNumericUpDown()
        {
            ValueProperty.OverrideMetadata(typeof(RadNumericUpDown), new FrameworkPropertyMetadata(0.0,
                FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, null,
                (d, value) => ((RadNumericUpDown)d).IsInteger ? Math.Round((double)value) : value));
        }

        public bool IsInteger
        {
            get { return (bool)GetValue(IsIntegerProperty); }
            set { SetValue(IsIntegerProperty, value); }
        }

        public bool IsEditable
        {
            get { return (bool)GetValue(IsEditableProperty); }
            set { SetValue(IsEditableProperty, value); }
        }

        public ScrollMode ScrollMode { get; set; }

        public ValueFormat ValueFormat { get; set; }
    }
}
