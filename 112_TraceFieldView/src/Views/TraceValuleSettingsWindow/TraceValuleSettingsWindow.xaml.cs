/*
 * Value settings dialog window; its DataContext is set before InitializeComponent so bindings
 * resolve on load.
 */
using System.Windows;
using System.Windows.Controls;

namespace TraceFieldView.Views.TraceValuleSettingsWindow
{
  public partial class TraceValuleSettingsWindow : Window
  {
    public TraceValuleSettingsWindow(TraceValuleSettingsViewModel iDataContext)
    {
      this.DataContext = iDataContext;
      InitializeComponent();
    }
  }
}
