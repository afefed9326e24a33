using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace RoughnessScan.Controls
{
	/// <summary>
	/// Grid text column that limits cell editing to text double.TryParse accepts.
	/// </summary>
	public class DataGridNumericTextColumn : DataGridTextColumn
	{
		/// <summary>
		/// Handlers are added each time a cell enters edit mode.
		/// </summary>
		protected override object PrepareCellForEdit(FrameworkElement editingElement,
			RoutedEventArgs editingEventArgs)
		{
			if (!(editingElement is TextBox textBox))
			{
				return base.PrepareCellForEdit(editingElement, editingEventArgs);
			}

			// Make sure IME is not enabled, so we can type numbers using the number pad
			textBox.SetValue(InputMethod.IsInputMethodEnabledProperty, false);

			textBox.PreviewTextInput += Edit_PreviewTextInput;
			textBox.LostFocus += Edit_LostFocus;
			textBox.TextChanged += Edit_TextChanged;
			textBox.PreviewKeyDown += Edit_PreviewKeyDown;
			//Limit paste text only numeric and dot
			DataObject.AddPastingHandler(textBox, OnPaste);

			return base.PrepareCellForEdit(editingElement, editingEventArgs);
		}

		private void Edit_PreviewKeyDown(object sender, KeyEventArgs e)
		{
			var element = e.OriginalSource as UIElement;

			switch (e.Key)
			{
				// Enter moves focus to the next element instead of committing in place.
				case Key.Return:
					e.Handled = true;
					element.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
					break;
			}
		}

		private void Edit_TextChanged(object sender, TextChangedEventArgs e)
		{
			if (!(sender is TextBox textBox))
			{
				e.Handled = true;
				return;
			}

			string text = textBox.Text;

			// Only validate the output if we have an output to validate
			if (string.IsNullOrEmpty(text) || text == "-" || text == "." || text == "-.")
			{
				e.Handled = false;
				return;
			}

			// Check the input, only allow when the input is a number
			if (!isDataValid(text))
			{
				e.Handled = true;
				// The characters just added are dropped where they were inserted; "1-2" becomes "12".
				TextChange added = e.Changes.FirstOrDefault(c => c.AddedLength > 0);
				if (added != null)
				{
					textBox.Text = text.Remove(added.Offset, added.AddedLength);
					textBox.CaretIndex = added.Offset;
				}
				else
				{
					textBox.Text = text.Remove(text.Length - 1);
				}
			}
		}

		private void Edit_LostFocus(object sender, RoutedEventArgs e)
		{
			var textBox = sender as TextBox;

			// If text box is empty or text box contain invalid string
			if (textBox != null && !isDataValid(textBox.Text))
			{
				// Empty or invalid text is replaced by "0" when the cell loses focus.
				textBox.Text = "0";
			}
		}

		private void OnPaste(object sender, DataObjectPastingEventArgs e)
		{
			if (!isDataValid(e.SourceDataObject.GetData(DataFormats.Text)))
			{
				e.CancelCommand();
			}
		}

		private void Edit_PreviewTextInput(object sender, TextCompositionEventArgs e)
		{
			if (sender is TextBox)
			{
				// Blocks any character other than digits, dot and minus; whole-value checking is
				// left to TextChanged.
				var regex = new Regex("[^0-9.-]+");

				// If input is not allowed, set handled to true to stop the event
				e.Handled = regex.IsMatch(e.Text);
			}
			else
			{
				e.Handled = true;
			}
		}

		private static bool isDataValid(object data)
		{
			// Valid if the data can be parsed as a number
			return double.TryParse(data.ToString(), out _);
		}
	}
}
