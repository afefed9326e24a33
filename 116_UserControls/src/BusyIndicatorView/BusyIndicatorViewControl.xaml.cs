/*
 * Code-behind that only loads the busy indicator's XAML.
 */
using System.Windows.Controls;

namespace UserControls.BusyIndicatorView
{
    internal sealed partial class BusyIndicatorViewControl : BaseView.ViewControlBase
    {
        public BusyIndicatorViewControl() => InitializeComponent();
    }
}
