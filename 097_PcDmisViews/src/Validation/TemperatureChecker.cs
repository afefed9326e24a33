using System.Windows;

namespace PcDmisViews.Validation
{
    /// <summary>
    /// Devices that will check the temp ranges with many properties
    /// </summary>
    public class TemperatureChecker : DependencyObject
    {
        /// <summary>
        /// Is the unit fahreneit or not
        /// </summary>
        public static readonly DependencyProperty IsFahreneitProperty = DependencyProperty.Register("IsFahreneit", typeof(bool), typeof(TemperatureChecker));

        /// <summary>
        /// Get/Set the IsFahreneit property
        /// </summary>
        public bool IsFahreneit
        {
            get
            {
                return (bool)GetValue(IsFahreneitProperty);
            }

            set
            {
                SetValue(IsFahreneitProperty, value);
            }
        }

        /// <summary>
        /// Does the XAML cs behind code need to do a conversion for the specified content control... if so what for.
        /// </summary>
        public static readonly DependencyProperty NeedConversiontProperty = DependencyProperty.Register("NeedConversion", typeof(bool), typeof(TemperatureChecker));

        /// <summary>
        /// Get/Set the NeedConversion property
        /// </summary>
        public bool NeedConversion
        {
            get
            {
                return (bool)GetValue(NeedConversiontProperty);
            }

            set
            {
                SetValue(NeedConversiontProperty, value);
            }
        }

        /// <summary>
        /// MinThresholdProperty
        /// </summary>
        public static readonly DependencyProperty MinThresholdProperty = DependencyProperty.Register("MinThreshold", typeof(double), typeof(TemperatureChecker));

        /// <summary>
        /// Min Threshold for Temperature
        /// </summary>
        public double MinThreshold
        {
            get
            {
                return (double)GetValue(MinThresholdProperty);
            }

            set
            {
                SetValue(MinThresholdProperty, value);
            }
        }

        /// <summary>
        /// MaxThresholdProperty
        /// </summary>
        public static readonly DependencyProperty MaxThresholdProperty = DependencyProperty.Register("MaxThreshold", typeof(double), typeof(TemperatureChecker));

        /// <summary>
        /// Max Threshold for Temperature
        /// </summary>
        public double MaxThreshold
        {
            get
            {
                return (double)GetValue(MaxThresholdProperty);
            }

            set
            {
                SetValue(MaxThresholdProperty, value);
            }
        }

        /// <summary>
        /// LowThreshold dependency property
        /// </summary>
        public static readonly DependencyProperty LowThresholdProperty = DependencyProperty.Register("LowThreshold", typeof(double), typeof(TemperatureChecker));

        /// <summary>
        /// Low Threshold for Temperature
        /// </summary>
        public double LowThreshold
        {
            get
            {
                return (double)GetValue(LowThresholdProperty);
            }

            set
            {
                SetValue(LowThresholdProperty, value);
            }
        }

        /// <summary>
        /// HighThreshold dependency property
        /// </summary>
        public static readonly DependencyProperty HighThresholdProperty = DependencyProperty.Register("HighThreshold", typeof(double), typeof(TemperatureChecker));

        /// <summary>
        /// High Threshold for Temperature
        /// </summary>
        public double HighThreshold
        {
            get
            {
                return (double)GetValue(HighThresholdProperty);
            }

            set
            {
                SetValue(HighThresholdProperty, value);
            }
        }
    }
}
