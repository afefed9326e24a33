// Stand-in for the toolkit SDK's CytaVik.Toolkit.Control.WAITextBox: a Windows Forms text box
// that holds a number of a given kind and shows it with a set number of decimals.
using System.Globalization;
using System.Windows.Forms;

namespace CytaVik.Toolkit.Control
{
    public enum InputTypeEnum
    {
        Double = 0,
        Temperature = 1,
    }

    public partial class WAITextBox : TextBox
    {
        private int m_DecimalPlaces = 4;

        public InputTypeEnum InputType { get; set; }

        /// <summary>Decimals shown; setting it shows the value again when ReformatString is on.</summary>
        public int decimalPlaces
        {
            get { return m_DecimalPlaces; }
            set
            {
                double current = doubleValue;
                m_DecimalPlaces = value;
                if (ReformatString)
                {
                    doubleValue = current;
                }
            }
        }

        public bool ReformatString { get; set; }

        public int SequenceMinValue { get; set; }

        public int SequenceMaxValue { get; set; }

        /// <summary>The number in the text (current culture, else invariant); text that is no number reads as 0.</summary>
        public double doubleValue
        {
            get
            {
                double value;
                if (double.TryParse(Text, NumberStyles.Float, CultureInfo.CurrentCulture, out value)
                    || double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                {
                    return value;
                }
                return 0.0;
            }
            set { Text = value.ToString("F" + m_DecimalPlaces, CultureInfo.CurrentCulture); }
        }

        /// <summary>The value of an integer box; the double kinds keep their number in the text.</summary>
        public int integerValue { get; set; }
    }
}
