/*
 * Window for help shown separately, whose view model is HelpViewWindowViewModel.
 */
using Cannoli;
using System;

namespace Garrolor.Help.View.Views.HelpViewWindow
{
  /// <summary>
  /// Interaction logic for HelpViewWindow.xaml
  /// </summary>
  public partial class HelpViewWindow : Cannoli.Base.WindowViewBase
  {
    public HelpViewWindow() : base(false)
    {
      InitializeComponent();
    }

    protected override Type GetViewModelType()
    {
      return typeof(Garrolor.Help.View.Views.HelpView.HelpViewWindowViewModel);
    }
  }
}
