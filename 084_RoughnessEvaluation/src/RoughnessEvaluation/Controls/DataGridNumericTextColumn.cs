/*
 * Restricts a DataGrid text column's editing TextBox to numeric input. When a cell enters edit
 * mode, PrepareCellForEdit attaches handlers to the editor: typed characters are filtered, edits
 * whose result does not parse as a double are undone, non-numeric pastes are cancelled, Return
 * moves focus on, and unparseable text becomes "0" when focus leaves. The handlers share one parse
 * check, isDataValid.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace RoughnessEvaluation.Controls
{
  /// <summary>
  /// 包裝DataGridTextColumn處理數字的輸入
  /// </summary>
  public class DataGridNumericTextColumn : DataGridTextColumn
  {
    protected override object PrepareCellForEdit(FrameworkElement editingElement, RoutedEventArgs editingEventArgs)
    {
      // Editors that are not TextBox instances get only the base column behaviour, with no numeric
      // filtering.
      TextBox textBox = editingElement as TextBox;

      if (textBox == null)
        return base.PrepareCellForEdit(editingElement, editingEventArgs);

      // Disable the input method so that text input can be handled here
      textBox.SetValue(InputMethod.IsInputMethodEnabledProperty, false);

      // Setup event handler to allow filtering correct keys
      textBox.PreviewTextInput += Edit_PreviewTextInput;
      // The handlers attach on each call, because the editing TextBox is handed in afresh each
      // time a cell enters edit mode.
      textBox.LostFocus += Edit_LostFocus;
      textBox.TextChanged += Edit_TextChanged;
      textBox.PreviewKeyDown += Edit_PreviewKeyDown;

      // Add data object paste handling
      DataObject.AddPastingHandler(textBox, this.OnPaste);

      // Call base method to allow base logic processing
      object editingResult = base.PrepareCellForEdit(editingElement, editingEventArgs);

      // Select entire TextBox value for quick replacement
      textBox.SelectAll();

      return editingResult;
    }

    /// <summary>
    /// Marking Return as handled keeps later key handlers from acting on it, and focus moves to the
    /// next element in tab order instead.
    /// </summary>
    private void Edit_PreviewKeyDown(object sender, KeyEventArgs e)
    {
      UIElement source = e.OriginalSource as UIElement;

      if (e.Key == Key.Return)
      {
        e.Handled = true;
        source.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
      }
    }

    private void Edit_TextChanged(object sender, TextChangedEventArgs e)
    {
      TextBox textBox = sender as TextBox;
      if (textBox == null)
      {
        e.Handled = true;
        return;
      }

      string newText = textBox.Text;

      // Empty text and the partial entries "-", "." and "-." fail double parsing but must be
      // allowed so that "-5" or ".5" can be typed one character at a time.
      if (string.IsNullOrEmpty(newText) || newText == "-" || newText == "." || newText == "-.")
      {
        e.Handled = false;
        return;
      }

      if (!isDataValid(newText))
      {
        // The characters added by this change are removed wherever they were inserted.
        int caret = newText.Length;
        // Changes are removed from the highest offset down, so earlier offsets stay valid.
        // Example: typing "." after "1.5" gives "1.5.", which fails to parse; the change at offset
        // 3 is removed, leaving "1.5" with the caret at 3.
        foreach (TextChange change in e.Changes.OrderByDescending(c => c.Offset))
        {
          newText = newText.Remove(change.Offset, change.AddedLength);
          caret = change.Offset;
        }
        textBox.Text = newText;
        textBox.CaretIndex = caret;
        e.Handled = true;
      }
    }

    private void Edit_LostFocus(object sender, RoutedEventArgs e)
    {
      TextBox textBox = sender as TextBox;
      // Leftover partial text such as "-" or "" is replaced by "0" when the editor loses focus.
      if (textBox != null && !isDataValid(textBox.Text))
      {
        textBox.Text = "0";
      }
    }

    private void OnPaste(object sender, DataObjectPastingEventArgs e)
    {
      // Only the pasted text is checked here; the combined result is still checked by
      // Edit_TextChanged.
      if (!isDataValid(e.SourceDataObject.GetData(DataFormats.Text)))
      {
        e.CancelCommand();
      }
    }

    // Disable non-numeric chars handling
    private void Edit_PreviewTextInput(object sender, TextCompositionEventArgs e)
    {
      if (sender is TextBox)
      {
        // Any character other than a digit, '.' or '-' in the composed text blocks the whole
        // input, so letters and commas never reach the TextBox.
        Regex regex = new Regex("[^0-9.-]+"); // numbers, '.' and '-'
        e.Handled = regex.IsMatch(e.Text);
      }
      else
        e.Handled = true;
    }

    /// <summary>
    /// Uses double.TryParse with the current culture's number format. The result is discarded; only
    /// success matters.
    /// </summary>
    private static bool isDataValid(object data)
    {
      double result;
      return Double.TryParse(data.ToString(), out result);
    }
  }
}
