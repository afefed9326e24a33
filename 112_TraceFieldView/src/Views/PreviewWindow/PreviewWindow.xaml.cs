/*
 * Preview window bound to the service's shared main view model, mirroring the editor's state.
 */
using System.Windows;
using TraceFieldView.Services;

namespace TraceFieldView.Views.PreviewWindow
{
  public partial class PreviewWindow : Window
  {
    public PreviewWindow()
    {
      this.DataContext = TraceFieldViewService.Instance.MainViewModel;
      InitializeComponent();
    }
  }
}
