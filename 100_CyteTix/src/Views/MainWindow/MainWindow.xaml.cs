/*
 * Code-behind for the main window view that reports MainWindowViewModel as its view model type.
 */
using System;
using CyteTix.Extensions;

namespace CyteTix.Views.MainWindow
{
  /// <summary>
  ///   Interaction logic for MainWindow.xaml
  /// </summary>
  public partial class MainWindow : Cannoli.v5_0.Base.Views.ViewBase
  {
    #region Construction

    /// <summary>
    ///   Construction
    /// </summary>
    public MainWindow()
    {
      // No generated InitializeComponent is called; the markup comes from a component resource URI
      // in the StartPage assembly through the LoadViewFromUri extension.
      this.LoadViewFromUri(i_BaseUri: "/StartPage;component/views/mainwindow/mainwindow.xaml");
    }

    #endregion

    #region Methods

    public override Type GetIViewModelType()
    {
      return typeof (MainWindowViewModel);
    }

    #endregion
  }
}
