// Stand-in for WPF's PresentationFramework (System.Windows.Window, FrameworkElement, Application, SystemParameters,
// Controls.TextBlock, Data.IValueConverter) at run time under Mono, which has no WPF. It builds no visual tree and
// draws nothing: a window keeps its data context, size and position and whether it is shown; Application.LoadComponent
// loads no markup. The dispatcher is Mono's own (WindowsBase). Only the members 115's status window uses.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Threading;

namespace System.Windows
{
    public class FrameworkElement : DispatcherObject
    {
        public object DataContext { get; set; }
        public double Width { get; set; } = double.NaN;
        public double Height { get; set; } = double.NaN;
    }

    public class Window : FrameworkElement
    {
        public double Left { get; set; }
        public double Top { get; set; }
        /// <summary>Shown and not closed (the stand-in shows nothing on the screen).</summary>
        public bool IsVisible { get; private set; }

        public event CancelEventHandler Closing;

        public void Show()
        {
            IsVisible = true;
        }

        /// <summary>Raises Closing; unless a handler cancels, the window is closed.</summary>
        public void Close()
        {
            CancelEventArgs e = new CancelEventArgs();
            Closing?.Invoke(this, e);
            if (!e.Cancel) IsVisible = false;
        }
    }

    public class Application : DispatcherObject
    {
        public Uri StartupUri { get; set; }

        /// <summary>WPF builds the component's markup here; the stand-in has no markup to build.</summary>
        public static void LoadComponent(object component, Uri resourceLocator)
        {
        }
    }

    public static class SystemParameters
    {
        /// <summary>The screen's working area (the display Mono's Windows Forms has).</summary>
        public static Rect WorkArea
        {
            get
            {
                System.Drawing.Rectangle r = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea;
                return new Rect(r.X, r.Y, r.Width, r.Height);
            }
        }
    }
}

namespace System.Windows.Controls
{
    public class TextBlock : FrameworkElement
    {
    }
}

namespace System.Windows.Data
{
    public interface IValueConverter
    {
        object Convert(object value, Type targetType, object parameter, CultureInfo culture);
        object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture);
    }
}
