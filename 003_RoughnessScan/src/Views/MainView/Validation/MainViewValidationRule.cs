/*
 * Validates the main view's inputs in one rule whose ControlName picks the check. It checks the
 * command ID's format and uniqueness, the start-point offset and traversing length against the
 * sensor stroke, positive numbers for the length and filter fields, and the standard and frequency
 * selections. The view model comes through Parameter.Data; without it, the checks that need it are
 * skipped. A changed traversing length also makes the start-point offset box validate again.
 */
using RoughnessScan.Properties;
using System;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using RoughnessScan.Models;
using CytaVik.Toolkit.Sensors;

namespace RoughnessScan.Views.MainView.Validation
{
	public class MainViewValidationRule : ValidationRule
	{
		/// <summary>
		/// Must match one of the case labels exactly; any other name makes every value valid.
		/// </summary>
		public string ControlName { get; set; }

		public MainViewValidationRuleParameter Parameter { get; set; }

		public override ValidationResult Validate(object value, CultureInfo cultureInfo)
		{
			var trimmedString = value?.ToString().Trim();

			switch (ControlName)
			{
				case "TextBoxCommandId":
					if (!string.IsNullOrEmpty(trimmedString))
					{
						//Check if ID starts with a number
						var regex = new Regex(@"(^\d)");
						// An ID such as "1A" fails here, before the uniqueness check runs.
						if (regex.IsMatch(trimmedString))
						{
							return new ValidationResult(false, Resources.ErrorIDStartsWithNumber);
						}

						//Check if this ID exists
						if (Parameter?.Data is MainViewModel viewModel)
						{
							// The ID is upper-cased before the lookup, so the existing IDs are
							// matched in upper case.
							if (viewModel.ExistingCommmandsId.Contains(trimmedString.ToUpper()))
							{
								return new ValidationResult(false, Resources.IDMustBeUnique);
							}
						}
					}
					else if (trimmedString == string.Empty)
					{
						// Reached for blank or whitespace-only text; a null value matches neither
						// branch and is accepted.
						return new ValidationResult(false, Resources.ErrorEmptyName);
					}

					break;

				case "TextBoxStartPointOffset":
					if (string.IsNullOrEmpty(trimmedString))
					{
						return new ValidationResult(false, Resources.ErrorEmptyValue);
					}
					// The range check runs only in BMT mode; in other modes any non-empty text
					// passes, numeric or not.
					if (Parameter?.Data is MainViewModel mainViewModel && mainViewModel.ProbeMode == UserInterfaceModeEnum.BMT)
					{
						if (!double.TryParse(trimmedString, out var startPointOffset))
						{
							return new ValidationResult(false, Resources.ErrorEmptyValue);
						}

						double sensorLength = mainViewModel.sensorTipInfo.SensorStrokeLength;
						double traversingLength = mainViewModel.RoughnessMeasurementSetting.Lt;

						// Offset plus traversing length must fit within the stroke. With stroke 15
						// and Lt 12, an offset of 3 passes, while an offset of 4 gives 16 and
						// fails.
						if (startPointOffset + traversingLength > sensorLength)
						{
							return new ValidationResult(false, Resources.ErrorStartPointOffsetOutOfRange);
						}
					}

					break;

				case "TextBoxTraversingLength":
					if (string.IsNullOrEmpty(trimmedString))
					{
						return new ValidationResult(false, Resources.ErrorEmptyValue);
					}
					if (double.TryParse(trimmedString, out var traversingLengthInput))
					{
						// Anything below double.Epsilon fails, which rejects zero and negative
						// lengths.
						if (traversingLengthInput < double.Epsilon)
						{
							return new ValidationResult(false, Resources.ErrorZeroValue);
						}
					}
					else
					{
						return new ValidationResult(false, Resources.ErrorEmptyValue);
					}
					var mainViewModel1 = Parameter?.Data as MainViewModel;
					if (mainViewModel1 != null && mainViewModel1.ProbeMode == UserInterfaceModeEnum.BMT)
					{
						if (mainViewModel1.OwnerCommand.CommandManager.PartProgramManager.GetSensor(mainViewModel1.OwnerCommand) is IRoughnessSensor pcDmisSensor)
						{
							// Uses the value just typed rather than the view model's stored Lt,
							// with a 1e-6 tolerance so equal lengths pass.
							if (traversingLengthInput - pcDmisSensor.StrokeLength > 1e-6)
							{
								int displayPrecision = mainViewModel1.OwnerCommand.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;
								string strokeLength = pcDmisSensor.StrokeLength.ToFormattedString(displayPrecision);
								string unit = mainViewModel1.OwnerCommand.isPartProgramInUnitInch() ? Resources.UnitInch : Resources.UnitMm;
								string message = string.Format(Resources.TraversingLengthError, strokeLength, unit);
								return new ValidationResult(false, message);
							}
						}
					}
					if (mainViewModel1 != null)
					{
						// The offset rule depends on the traversing length, so the offset box's
						// multi-binding is pushed to source again to rerun its rule.
						validateTextBox(mainViewModel1.MainWindow, "TextBoxStartPointOffset", true);
					}

					break;

				case "TextBoxLambdaC":
				case "TextBoxLambdaS":
				case "TextBoxEvaluationLength":
				case "TextBoxPointDistance":
				case "TextBoxOffsetDistance":
				case "TextBoxAvoidanceMoveDistance":
				case "TextBoxSmallHoleDiameter":
					if (string.IsNullOrEmpty(trimmedString))
					{
						return new ValidationResult(false, Resources.ErrorEmptyValue);
					}
					// These fields take the same rule: the text must parse to a number of at least
					// double.Epsilon.
					if (double.TryParse(trimmedString, out var lambda))
					{
						if (lambda < double.Epsilon)
						{
							return new ValidationResult(false, Resources.ErrorZeroValue);
						}
					}
					else
					{
						return new ValidationResult(false, Resources.ErrorEmptyValue);
					}

					break;

				case "RadMultiColumnComboBoxStandard":
					if (Parameter?.Data is MainViewModel mainViewModel2)
					{
						// Without custom settings a standard must be chosen; with them, a null
						// selection is allowed.
						if (!mainViewModel2.UseCustomRoughnessSetting)
						{
							if (value == null)
							{
								return new ValidationResult(false, Resources.ErrorEmptyValue);
							}
						}
					}

					break;

				case "FrequencyComboBox":
					if (Parameter?.Data is MainViewModel mainViewModel3)
					{
						// Only int selections are checked, and an empty options list accepts any
						// value.
						if (value is int intValue)
						{
							if (mainViewModel3.FrequencyOptions.Count > 0)
							{
								if (!mainViewModel3.FrequencyOptions.Contains(intValue))
								{
									return new ValidationResult(false, Resources.ErrorEmptyValue);
								}
							}
						}
					}

					break;
			}

			return ValidationResult.ValidResult;
		}

		/// <summary>
		/// Looks the control up by name in the view and returns quietly when it is missing or not a
		/// TextBox. multiBinding selects which binding expression is pushed to source.
		/// </summary>
		private void validateTextBox(MainView view, string controlName, bool multiBinding = false)
		{
			if (!(view.FindName(controlName) is TextBox targetControl))
			{
				return;
			}

			if (multiBinding)
			{
				BindingOperations.GetMultiBindingExpression(targetControl, TextBox.TextProperty)?.UpdateSource();
			}
			else
			{
				targetControl.GetBindingExpression(TextBox.TextProperty)?.UpdateSource();
			}
		}
	}
}
