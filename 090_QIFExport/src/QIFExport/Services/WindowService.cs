using System;
using System.Linq;

namespace QIFExport.Services
{
    /// <summary>
    /// Closes every open window of the application whose exact runtime type equals the given type;
    /// subclasses of that type stay open.
    /// </summary>
    public static class WindowService
    {
        public static void CloseWindow(Type i_WindowType)
        {
            var window = System.Windows.Application.Current.Windows.Cast<System.Windows.Window>()
                .Where(window => window.GetType() == i_WindowType);

            foreach (var instance in window)
            {
                instance.Close();
            }
        }
    }
}
