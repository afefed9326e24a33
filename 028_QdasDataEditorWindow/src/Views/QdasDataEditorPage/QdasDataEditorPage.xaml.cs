using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Interop;

using QdasDataEditorWindow.Views.QdasDataEditorPage.Models;
using QdasDataEditorWindow.Views.Controls;

namespace QdasDataEditorWindow.Views.QdasDataEditorPage
{
    /// <summary>
    /// Interaction logic for QdasDataEditorPage.xaml
    /// </summary>
    public partial class QdasDataEditorPage : Page
    {
        private const uint DLGC_WANTARROWS = 1;
        private const uint DLGC_HASSETSEL = 8;
        private const uint DLGC_WANTCHARS = 128;
        private const uint WM_GETDLGCODE = 135;


        public QdasDataEditorPage(QdasDataEditorPageViewModel _dataContext)
        {
            DataContext = _dataContext;
            InitializeComponent();

            // The hook is added on Loaded because the page has a PresentationSource only once it
            // is attached to a window.
            Loaded += (sender, args) =>
            {
                if(PresentationSource.FromVisual(this) is HwndSource source)
                {
                    source.AddHook(ChildHwndSourceHook);
                }
            };
        }


        private IntPtr ChildHwndSourceHook(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            if(msg == WM_GETDLGCODE)
            {
                handled = true;
                // Every WM_GETDLGCODE is answered as wanting arrows and characters and supporting
                // selection; other messages pass through unhandled.
                return new IntPtr(DLGC_WANTARROWS | DLGC_HASSETSEL | DLGC_WANTCHARS);
            }

            return IntPtr.Zero;
        }

        private void DataGrid_AutoGeneratingColumn(object sender, DataGridAutoGeneratingColumnEventArgs e)
        {
            DataGridTemplateColumn column = new DataGridTemplateColumn();
            column.Header = e.Column.Header;
            // FindResource throws if QdasItemTemplate cannot be found from this page.
            column.CellTemplate = FindResource("QdasItemTemplate") as DataTemplate;

            e.Column = column;
        }
    }
}
