/*
 * Chooses the icon brush for a tree item from a multi-binding of two values: a running flag and a
 * command type code. A running item gets the title foreground brush. Otherwise the code, compared
 * as text, picks the dimension, auto feature, measured feature or constructed feature brush, and
 * every other code falls back to the default brush. All brushes come from one resource dictionary
 * shared by every instance, and the converter works in one direction only.
 */
using System;
using System.Windows.Data;

namespace PcDmisViews.Converters
{
    public class CommandTypeToColorBrushConverter : IMultiValueConverter
    {
        /// <summary>
        /// Loaded once from a pack URI into the assembly's resources, when the type is first used.
        /// If the dictionary cannot load, the failure surfaces as a TypeInitializationException on
        /// first use of the converter.
        /// </summary>
        static System.Windows.ResourceDictionary treeviewResources = new System.Windows.ResourceDictionary()
        {
            Source = new Uri("pack://application:,,,/PcDmisViews;Component/Resources/SummaryTreeViewResources.xaml"),
        };
        public object Convert(object[] values, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // A binding that supplies fewer than two values gets the default brush instead of an
            // index error. Values beyond the second are ignored.
            if (values.Length < 2)
            {
                return (System.Windows.Media.SolidColorBrush)treeviewResources["DefaultIconColor"];
            }
            // Both values go through ToString, so a null entry throws NullReferenceException. An
            // unresolved binding value becomes text that matches neither the flag nor any code, so
            // it ends at the default brush.
            string isRunning = values[0].ToString();
            string cmdType = values[1].ToString();
            // The check ignores case, so a bool printed as "True" and a string "TRUE" both count
            // as running. This test comes before the switch, so the running brush wins over any
            // category brush.
            if (isRunning.ToLower() == "true")
            {
                return (System.Windows.Media.SolidColorBrush)treeviewResources["WindowTitleForegroundColorBrush"];
            }
            // Codes must match as exact strings, so "0605" or " 605" miss the "605" case and fall
            // to the default brush. A missing key makes the dictionary return null, which the cast
            // passes on as a null brush. A resource of another type throws InvalidCastException.
            switch (cmdType)
            {
                case "1109":
                case "1112":
                case "1101":
                case "1117":
                case "1114":
                case "1116":
                case "1108":
                case "1111":
                case "1100":
                case "1106":
                case "1107":
                case "1102":
                case "1000":
                case "1301":
                case "1113":
                case "1104":
                case "1103":
                case "1200":
                case "1118":
                case "1320":
                case "1321":
                case "1105":
                case "1115":
                case "1110":
                    return (System.Windows.Media.SolidColorBrush)treeviewResources["DimensionIconColor"];
                case "605":
                case "612":
                case "615":
                case "606":
                case "616":
                case "604":
                case "621":
                case "607":
                case "614":
                case "622":
                case "617":
                case "627":
                case "618":
                case "613":
                case "619":
                case "603":
                case "602":
                case "253":
                case "249":
                case "252":
                case "245":
                case "242":
                case "244":
                case "243":
                case "250":
                case "251":
                case "247":
                case "246":
                case "248":
                case "241":
                case "270":
                case "281":
                case "279":
                case "276":
                case "274":
                case "277":
                case "272":
                case "280":
                case "273":
                case "275":
                case "278":
                case "271":
                    return (System.Windows.Media.SolidColorBrush)treeviewResources["AutoFeatureIconColor"];

                case "202":
                case "205":
                case "210":
                case "206":
                case "204":
                case "207":
                case "208":
                case "203":
                case "209":
                case "200":
                case "201":
                    return (System.Windows.Media.SolidColorBrush)treeviewResources["MeasuredFeatureIconColor"];

                // This is the largest group. The order of cases within a group does not matter,
                // because each group ends in a single return.
                case "520":
                case "521":
                case "522":
                case "523":
                case "524":
                case "525":
                case "526":
                case "527":
                case "528":
                case "529":
                case "536":
                case "537":
                case "538":
                case "551":
                case "552":
                case "553":
                case "554":
                case "555":
                case "595":
                case "38":
                case "598":
                case "597":
                case "596":
                case "39":
                case "586":
                case "587":
                case "588":
                case "560":
                case "561":
                case "562":
                case "563":
                case "564":
                case "580":
                case "581": 
                case "582":
                case "583":
                case "584":
                case "585":
                case "539":
                case "540":
                case "541":
                case "542":
                case "543":
                case "544":
                case "545":
                case "546":
                case "547":
                case "548":
                case "549":
                case "550":
                case "557":
                case "569":
                case "570":
                case "571":
                case "572":
                case "573":
                case "574":
                case "575":
                case "576":
                case "577":
                case "578":
                case "579":
                case "505":
                case "506":
                case "507":
                case "508":
                case "509":
                case "530":
                case "531":
                case "532":
                case "533":
                case "534":
                case "590":
                case "591":
                case "592":
                case "593":
                case "510":
                case "511":
                case "512":
                case "513":
                case "514":
                case "515":
                case "516":
                case "517":
                case "518":
                case "519":
                case "558":
                case "559":
                case "3000":
                case "3001":
                case "3002":
                case "3003":
                case "3004":
                case "3005":
                case "3006":
                case "3007":
                case "3008":
                case "3009":
                    return (System.Windows.Media.SolidColorBrush)treeviewResources["ConstructedFeatureIconColor"];
                // These codes are listed explicitly but return the same default brush as the
                // fallthrough branch, so removing them would not change the result.
                case "12345":
                case "1":
                case "10050":
                case "752":
                    return (System.Windows.Media.SolidColorBrush)treeviewResources["DefaultIconColor"];
                default:
                    return (System.Windows.Media.SolidColorBrush)treeviewResources["DefaultIconColor"];
            }
        }

        /// <summary>
        /// Both reverse conversions throw, so the converter must be bound one way only. A TwoWay or
        /// OneWayToSource binding would throw when it writes back.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotImplementedException();
        }

        public object[] ConvertBack(object value, Type[] targetTypes, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotImplementedException();
        }
    }
}
