using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;
using System.Windows.Markup;
using RoughnessScan.Models;
using RoughnessScan.Properties;

namespace RoughnessScan.Converter
{
    /// <summary>A value converter that the dialog's XAML names as a markup extension.</summary>
    public abstract class ConverterExtension : MarkupExtension, IValueConverter
    {
        public override object ProvideValue(IServiceProvider serviceProvider) => this;

        public abstract object Convert(object value, Type targetType, object parameter, CultureInfo culture);

        public virtual object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) => Binding.DoNothing;
    }

    /// <summary>The letter of a boundary point's role, as the point names end: S, D, 1, E, V.</summary>
    public class BoundaryItemTypeToLiteral : ConverterExtension
    {
        public override object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            switch (value as BoundaryItemTypeEnum?)
            {
                case BoundaryItemTypeEnum.SupportPoint: return "S";
                case BoundaryItemTypeEnum.DirectionPoint: return "D";
                case BoundaryItemTypeEnum.StartPoint: return "1";
                case BoundaryItemTypeEnum.EndPoint: return "E";
                case BoundaryItemTypeEnum.ScanLineVector: return "V";
                default: return string.Empty;
            }
        }
    }

    /// <summary>Visible for true, hidden otherwise.</summary>
    public class HiddenIfFalse : ConverterExtension
    {
        public override object Convert(object value, Type targetType, object parameter, CultureInfo culture)
            => value is bool b && b ? Visibility.Visible : Visibility.Hidden;
    }

    /// <summary>Visible in the needle-sensor (BMT) mode, hidden otherwise.</summary>
    public class HiddenIfNotBMT : ConverterExtension
    {
        public override object Convert(object value, Type targetType, object parameter, CultureInfo culture)
            => value is UserInterfaceModeEnum mode && mode == UserInterfaceModeEnum.BMT ? Visibility.Visible : Visibility.Hidden;
    }

    /// <summary>Hidden while the state is off: false, or the first value of a mode (BMT, whose points need no vector).</summary>
    public class HiddenIfStateFalse : ConverterExtension
    {
        public override object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            bool on = value is bool b ? b : value is Enum && System.Convert.ToInt32(value) != 0;
            return on ? Visibility.Visible : Visibility.Hidden;
        }
    }

    /// <summary>A coordinate shown and edited as text with the current culture.</summary>
    public class UnitChanger : ConverterExtension
    {
        public override object Convert(object value, Type targetType, object parameter, CultureInfo culture)
            => value is double d ? d.ToString("0.######", culture) : value;

        public override object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
            => double.TryParse(value as string, NumberStyles.Float, culture, out double d) ? (object)d : Binding.DoNothing;
    }

    /// <summary>The scan direction's caption.</summary>
    public class DirectionToLiteral : ConverterExtension
    {
        public override object Convert(object value, Type targetType, object parameter, CultureInfo culture)
            => value is bool b && b ? "Reverse" : "Forward";
    }

    /// <summary>The avoidance-move choices in the order of the stored AvoidanceMove number.</summary>
    public static class AvoidanceOptionConverter
    {
        public static readonly string[] AvoidanceOptions =
        {
            Resources.AvoidanceMoveNone, Resources.AvoidanceMoveBoth, Resources.AvoidanceMoveBefore, Resources.AvoidanceMoveAfter
        };
    }

    /// <summary>The CWS sensor's filter choices in the order of the stored filter number.</summary>
    public static class ModelFilterEnumConverter
    {
        public static readonly string[] ModelFilterTypes = { Resources.AvoidanceMoveNone, Resources.IntensityFilter };
    }
}
