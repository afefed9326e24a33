/*
 * Bindable text label with a colour and an X/Y position; each setter raises PropertyChanged only
 * when the value actually changes.
 */
using System.ComponentModel;
using System.Windows.Media;
using Galvonia.Launcher.Utilities;

namespace Galvonia.Launcher.Models
{
    /// <summary>
    /// Conversion from other types goes through TextElementConverter.
    /// </summary>
    [TypeConverter(typeof(TextElementConverter))]
    public class TextElement : MvvmViewModelBase
    {
        private string _Label;
        public string Label
        {
            get { return _Label; }
            set
            {
                if (_Label != value)
                {
                    _Label = value;
                    RaisePropertyChanged(() => Label);
                }
            }
        }
        private SolidColorBrush _ColorBrush;
        public SolidColorBrush ColorBrush
        {
            get { return _ColorBrush; }
            set
            {
                // SolidColorBrush is a DependencyObject, so Equals is reference equality here;
                // assigning a different brush of the same colour still raises a change.
                if (!Equals(_ColorBrush, value))
                {
                    _ColorBrush = value;
                    RaisePropertyChanged(() => ColorBrush);
                }
            }
        }
        private double _X;
        public double X
        {
            get { return _X; }
            set
            {
                // Exact double comparison: any difference, however small, raises a change.
                if (_X != value)
                {
                    _X = value;
                    RaisePropertyChanged(() => X);
                }
            }
        }
        private double _Y;
        public double Y
        {
            get { return _Y; }
            set
            {
                if (_Y != value)
                {
                    _Y = value;
                    RaisePropertyChanged(() => Y);
                }
            }
        }
    }
}
