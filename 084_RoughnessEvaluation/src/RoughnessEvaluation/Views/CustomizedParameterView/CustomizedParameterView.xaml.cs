/*
 * Dialog window for CustomizedParameterViewModel. DataContext is set before InitializeComponent so
 * bindings resolve on load. The window then registers itself on the view model so validation rules
 * can find its controls.
 */
using System.Windows;
using System.Windows.Controls;

namespace RoughnessEvaluation.Views.CustomizedParameterView
{
  /// <summary>
  /// CustomizedParameterView.xaml 的互動邏輯
  /// </summary>
  public partial class CustomizedParameterView : Window
  {
    public CustomizedParameterView(CustomizedParameterViewModel i_DataContext)
    {
      DataContext = i_DataContext;

      InitializeComponent();
      i_DataContext.CustParamsWindow = this;
    }

    private void OKButton_Click(object sender, RoutedEventArgs e)
    {
      // Setting DialogResult to true reports acceptance to a ShowDialog caller.
      DialogResult = true;
      Close();
    }
  }
}
