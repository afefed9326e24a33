/*
 * Main editor window; sets DataContext before InitializeComponent and registers itself as the
 * model's MainWindow.
 */
using System.Windows;

namespace TraceFieldView.Views.MainView
{
  public partial class MainView : Window
  {
    public MainView(MainViewModel i_DataContext)
    {
      this.DataContext = i_DataContext;

      InitializeComponent();

      i_DataContext.MainWindow = this;

    }
  }
}
