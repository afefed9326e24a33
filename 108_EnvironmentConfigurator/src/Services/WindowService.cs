using System;
using System.Linq;
using Cannoli.v5_0.Base.Views;
using System.Windows;

namespace EnvironmentConfigurator.Services;

/// <summary>
/// Service class to encapsulate launching new windows or closing existing windows
/// </summary>
public static class WindowService
{
    /// <summary>
    /// Closes an open window
    /// </summary>
    /// <param name="i_WindowType">The type of window to close</param>
    public static void CloseWindow(Type i_WindowType)
    {
        // Closes every open window of exactly this type. Windows of derived types do not match.
        foreach (var window in from window in Application.Current.Windows.Cast<Window>() where window.GetType() == i_WindowType select window) window.Close();
    }
}
