/*
 * Validates fields of the main blade scan view, picking checks by ControlName. The command ID must
 * be non-empty, not start with a digit and not match an existing command ID. Zone radii must lie
 * between 0 and the selected section's chord length, the slow zone percentage between 0 and 100,
 * and the clearance, density and speed fields must be non-empty; any other control passes.
 */
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Controls;
using BladeScanRT.Views.MainView;
using CytaVik.CustomCommands.Blade;

namespace BladeScanRT.Views.Validation
{
    public class MainViewValidationRule : ValidationRule
    {
        public string ControlName { get; set; }
        public ValidationRuleParameter Parameter { get; set; }

        public override ValidationResult Validate(object value, CultureInfo cultureInfo)
        {
            var viewModel = Parameter?.Data as MainViewModel;
            var valueStr = value?.ToString().Trim();

            if (ControlName == "CommandID")
            {
                if (!string.IsNullOrEmpty(valueStr))
                {
                    // The pattern only tests the first character, so "A1" passes and "1A" fails.
                    var regex = new Regex("(^\\d)");
                    if (regex.IsMatch(valueStr))
                    {
                        return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorIDStartsWithNumber);
                    }
                    // The entered ID is upper-cased before the lookup, so it only matches entries
                    // stored in upper case in ExistingCommmandsId.
                    if (viewModel != null && viewModel.ExistingCommmandsId.Contains(valueStr.ToUpper()))
                    {
                        return new ValidationResult(false, BladeScanRT.Properties.Resources.IDMustBeUnique);
                    }
                }
                else if (valueStr == string.Empty)
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorEmptyName);
                }
            }
            else if (ControlName == "CPSlowZoneRadiusTxt" || ControlName == "CPFastZoneRadiusTxt")
            {
                if (string.IsNullOrEmpty(valueStr))
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorEmptyValue);
                }

                var selectedSection = viewModel?.SelectedSection;

                // Without a selected section only emptiness is checked.
                if (selectedSection != null)
                {
                    // Unparsable text leaves 0, which passes the range check; with a chord length
                    // of 40, "-1" and "45" fail while "0" and "40" pass.
                    double.TryParse(valueStr, out var zoneRadiusValue);

                    if (zoneRadiusValue < 0 || zoneRadiusValue > selectedSection.ChordLength)
                    {
                        return new ValidationResult(false, string.Format(BladeScanRT.Properties.Resources.IndexOutOfRange, selectedSection.ChordLength));
                    }
                }
            }
            else if(ControlName == "CPSlowSpeedZonePercentageTxt")
            {
                if (string.IsNullOrEmpty(valueStr))
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorEmptyValue);
                }

                // Unparsable text leaves 0, which is inside the 0 to 100 range and passes.
                int.TryParse(valueStr, out var percentageValue);

                if (percentageValue < 0 || percentageValue > 100)
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.PercentageOutOfRange);
                }
            }
            else if (ControlName == "ClearanceMoveHeightTxt" || ControlName == "ClearanceDistanceTxt" || ControlName == "CPFastZonePointDensityTxt" ||
                     ControlName == "CPFastZoneScanSpeedTxt" || ControlName == "CPSlowZonePointDensityTxt" || ControlName == "CPSlowZoneScanSpeedTxt")
            {
                if (string.IsNullOrEmpty(valueStr))
                {
                    return new ValidationResult(false, BladeScanRT.Properties.Resources.ErrorEmptyValue);
                }

                return new ValidationResult(true, null);
            }
            return new ValidationResult(true, null);
        }
    }
}
