/*
 * Display states of the help view: collapsed, visible, or minimized to one of four edges.
 */
namespace Garrolor.Help.View.Views.HelpView
{
  public enum ViewTypes
  {
    Collapsed,
    Visible,
    MinimizedTop,
    MinimizedLeft,
    MinimizedBottom,
    MinimizedRight
  }
}
