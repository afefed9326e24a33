/*
 * Trigger action that searches the window hosting its associated element for HelpView controls.
 * Only when exactly one is found does it reset that view's help mode to None, and only if the view
 * is not currently showing help content.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Interactivity;
using Cannoli.Helpers;
using Garrolor.Help.View.Views.HelpView;
using HelpViewModel = Garrolor.Help.View.Views.HelpView.HelpViewModel;

// ReSharper disable once CheckNamespace
namespace Garrolor.Help.View.Behaviors
{
    public class HelpNormalBehavior : TargetedTriggerAction<FrameworkElement>
    {
        public List<HelpView> _PopupItems { get; set; }

        protected override void Invoke(object parameter)
        {
            var w = Window.GetWindow(this.AssociatedObject);
            _PopupItems = WpfTreeUtilities.FindVisualChildren<HelpView>(w);
            // With zero or several views found, nothing changes.
            if (_PopupItems.Count == 1)
            {
                var mdl = (_PopupItems.FirstOrDefault()?.DataContext as HelpViewModel);
                if (mdl != null && mdl.HelpMode != HelpViewModel.ViewHelpModes.ViewHelpContent)
                    mdl.HelpMode = HelpViewModel.ViewHelpModes.None;
            }
        }
    }
}
