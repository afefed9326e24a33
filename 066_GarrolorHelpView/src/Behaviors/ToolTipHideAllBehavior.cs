/*
 * Trigger action that closes every HelpPopupControl found in the visual tree of the window hosting
 * its associated element, dismissing all help popups at once.
 */
using System.Windows;
using System.Windows.Interactivity;
using Cannoli.Helpers;
using Garrolor.Help.PopupControl;
using Garrolor.Help.View.Helpers;
using Garrolor.Help.View.Views.HelpView;

// ReSharper disable once CheckNamespace
namespace Garrolor.Help.View.Behaviors
{
    // ReSharper disable once StyleCop.SA1650
    public class ToolTipHideAllBehavior : TargetedTriggerAction<FrameworkElement>
    {
        protected override void Invoke(object i_Parameter)
        {
            var w = Window.GetWindow(this.AssociatedObject);
            var hlpPopupItems = WpfTreeUtilities.FindVisualChildren<HelpPopupControl>(w);
            foreach (var hPopup in hlpPopupItems)
            {
                // Popups already closed simply stay closed.
                hPopup.IsOpen = false;
            }
        }
    }
}
