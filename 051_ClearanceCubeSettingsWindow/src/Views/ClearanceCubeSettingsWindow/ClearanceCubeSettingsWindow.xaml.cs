using System;
using System.Windows.Controls;
using System.Windows.Interop;
using System.Windows;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace ClearanceCubeSettingsWindow.Views.ClearanceCubeSettingsWindow
{
    /// <summary>
    /// Interaction logic for ClearanceCubeSettingsWindow.xaml
    /// </summary>
    public partial class ClearanceCubeSettingsWindow : Page
    {
        /// <summary>
        /// Win32 dialog codes returned for WM_GETDLGCODE; they are combined with bitwise OR.
        /// </summary>
        const uint DLGC_WANTARROWS = 0x0001;
        const uint DLGC_HASSETSEL = 0x0008;
        const uint DLGC_WANTCHARS = 0x0080;
        const uint WM_GETDLGCODE = 0x0087;

        /// <summary>
        /// Instantiates a new instance of the ClearanceCubeSettingsWindow class.
        /// </summary>
        /// <param name="_dataContext">ClearanceCubeSettingsWindow to use as the data context.</param>
        public ClearanceCubeSettingsWindow(ClearanceCubeSettingsWindowViewModel _dataContext)
        {
            
            // DataContext is set before InitializeComponent so bindings resolve against the view
            // model when the XAML loads.
            this.DataContext = _dataContext;

            InitializeComponent();
            // The window handle only exists once the page is loaded, so the hook is added here;
            // without a hosting HwndSource no hook is added.
            Loaded += (e, g) =>
            {
                var source = PresentationSource.FromVisual(this) as HwndSource;
                if (source != null)
                {
                    source.AddHook(ChildHwndSourceHook);
                }
            };
        }

        IntPtr ChildHwndSourceHook(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            // Claiming character, selection and arrow input keeps a hosting dialog from taking
            // those keys for its own navigation; other messages fall through unhandled.
            if (msg == WM_GETDLGCODE)
            {
                handled = true;
                return new IntPtr(DLGC_WANTCHARS | DLGC_HASSETSEL | DLGC_WANTARROWS); // Request character, selection and arrow key input.
            }

            return IntPtr.Zero;
        }
    }
}
