/*
 * Code-behind for a view that builds its XAML content and tells the view base to pair it with
 * LinksViewModel.
 */
using System;
using System.Windows.Controls;
using CyteTix.Extensions;

namespace CyteTix.Views.LinksView
{
  /// <summary>
  ///   Interaction logic for LinksView.xaml
  /// </summary>
  public partial class LinksView : Cannoli.v5_0.Base.Views.ViewBase
  {
    public LinksView()
    {
      InitializeComponent();
    }

    public override Type GetIViewModelType()
    {
      return typeof(LinksViewModel);
    }
  }
}
