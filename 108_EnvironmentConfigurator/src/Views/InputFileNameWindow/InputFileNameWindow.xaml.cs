/*
 * Code-behind for the file-name dialog. It names InputFileNameWindowViewModel as its view model
 * type, and the OK button sets DialogResult to true and closes the window.
 */
using System;
using System.Windows;
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0;

namespace EnvironmentConfigurator.Views.InputFileNameWindow;

public partial class InputFileNameWindow : WindowViewBase
{
    public InputFileNameWindow() : base(false)
    {
        InitializeComponent();
    }

    /// <inheritdoc/>
    public override Type GetViewModelType()
    {
        return typeof(InputFileNameWindowViewModel);
    }

    private void OK_Click(object sender, RoutedEventArgs e)
    {
        DialogResult = true;
        Close();
    }
}
