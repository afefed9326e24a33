// Stand-in for Btl.Controls.MyControls' SpinnerControl (a third-party library that is not served): the
// views only place it by name, so it is the plainest control.
namespace Btl.Controls
{
    using System.Windows.Controls;

    public class SpinnerControl : Control
    {
    }
}
