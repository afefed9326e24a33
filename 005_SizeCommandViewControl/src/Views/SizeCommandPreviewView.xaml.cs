/*
 * Code-behind for the preview view: it renders the size symbols for the upper and lower limits as
 * rows of WPF elements and reports limit text box focus to other views. Updates arrive as mediator
 * messages carrying an UpdateModidierArg. Each update clears the matching panel and rebuilds it
 * from the symbol list, using the static SymboControls table to create one element per symbol.
 * Focus on a limit text box sends LowerLimitActivated or UpperLimitActivated, which the editor
 * view uses to show the matching modifier panel. While the view model is in tolerance code mode,
 * key presses in both limit text boxes are swallowed.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Messaging;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using SizeCommandViewControl.Helpers;
using SizeCommandViewControl.MvvmBase;
using SizeCommandViewControl.Services;
using SizeCommandViewControl.Symbols;
using SizeCommandViewControl.ViewModels;
using CC = SizeCommandViewControl.Symbols.CC;
using E = SizeCommandViewControl.Symbols.E;
using F = SizeCommandViewControl.Symbols.F;
using GG = SizeCommandViewControl.Symbols.GG;
using GN = SizeCommandViewControl.Symbols.GN;
using GX = SizeCommandViewControl.Symbols.GX;
using Extensions = SizeCommandViewControl.Helpers.Extensions;
using LP = SizeCommandViewControl.Symbols.LP;
using LS = SizeCommandViewControl.Symbols.LS;
using Messages = SizeCommandViewControl.Messages;
using SA = SizeCommandViewControl.Symbols.SA;
using SD = SizeCommandViewControl.Symbols.SD;
using SM = SizeCommandViewControl.Symbols.SM;
using SN = SizeCommandViewControl.Symbols.SN;
using SR = SizeCommandViewControl.Symbols.SR;
using SX = SizeCommandViewControl.Symbols.SX;

namespace SizeCommandViewControl.Views
{
    /// <summary>
    /// Interaction logic for SizeCommandPreviewView.xaml
    /// </summary>
    public partial class SizeCommandPreviewView : UserControl
    {
        /// <summary>
        /// Factories rather than shared instances, because a WPF element can have only one logical
        /// parent: each call builds a fresh element, so the same symbol can appear in both panels
        /// or several times in one row. The lambdas read _viewBoxThickness and _textBoxThickness
        /// only when invoked, so those fields being initialized after this one does no harm.
        /// </summary>
        private static readonly Dictionary<SizeSymbol, Func<FrameworkElement>> SymboControls = new Dictionary<SizeSymbol, Func<FrameworkElement>>()
        {
            {SizeSymbol.GN, () => new Viewbox() { Child = new GN(), Margin = _viewBoxThickness}},
            {SizeSymbol.GX, () => new Viewbox() { Child = new GX(), Margin = _viewBoxThickness}},
            {SizeSymbol.GG, () => new Viewbox { Child = new GG(), Margin  = _viewBoxThickness}},
            {SizeSymbol.LP, () => new Viewbox { Child = new LP(), Margin  = _viewBoxThickness}},
            {SizeSymbol.LS, () => new Viewbox { Child = new LS(), Margin  = _viewBoxThickness}},
            {SizeSymbol.CC, () => new Viewbox { Child = new CC(), Margin  = _viewBoxThickness}},
            {SizeSymbol.CA, () => new Viewbox { Child = new CA(), Margin  = _viewBoxThickness}},
            {SizeSymbol.CV, () => new Viewbox { Child = new CV(), Margin  = _viewBoxThickness}},
            {SizeSymbol.SX, () => new Viewbox { Child = new SX(), Margin  = _viewBoxThickness}},
            {SizeSymbol.SN, () => new Viewbox { Child = new SN(), Margin  = _viewBoxThickness}},
            {SizeSymbol.SA, () => new Viewbox { Child = new SA(), Margin  = _viewBoxThickness}},
            {SizeSymbol.SM, () => new Viewbox { Child = new SM(), Margin  = _viewBoxThickness}},
            {SizeSymbol.SD, () => new Viewbox { Child = new SD(), Margin  = _viewBoxThickness}},
            {SizeSymbol.SR, () => new Viewbox { Child = new SR(), Margin  = _viewBoxThickness}},
            {SizeSymbol.E, () => new Viewbox { Child = new E(), Margin    = _viewBoxThickness}},
            {SizeSymbol.ACS, () => new TextBlock { Text = "ACS",  Margin = _textBoxThickness}},
            {SizeSymbol.SCS, () => new TextBlock { Text = "SCS",  Margin = _textBoxThickness}},
            {SizeSymbol.CT, () => new TextBlock { Text  = "CT",   Margin  = _textBoxThickness}},
            {SizeSymbol.F, () => new Viewbox { Child  = new F(), Margin   = _viewBoxThickness}},
            {SizeSymbol.Length, () => new TextBlock { Text  = "", Margin   = _textBoxThickness}},
            {SizeSymbol.Between, () => new Viewbox { Child  = new Between(), Margin  = _viewBoxThickness}}
        };

        private static readonly Thickness _viewBoxThickness = new Thickness(0, 0, 4, 0);
        private static readonly Thickness _textBoxThickness = new Thickness(0, 0, 2, 0);

        /// <summary>
        /// Kept in a field because the key handlers read IsToleranceCodeMode from it.
        /// </summary>
        private readonly SizePreviewViewModel _SizePreviewViewModel;

        public SizeCommandPreviewView()
        {
            _SizePreviewViewModel = DialogService.Instance.GetSizePreviewViewModel();
            DataContext = _SizePreviewViewModel;
            InitializeComponent();
            Loaded   += SizeCommandPreviewView_Loaded;
            Unloaded += SizeCommandPreviewView_Unloaded;
        }

        private void SizeCommandPreviewView_Unloaded(object sender, RoutedEventArgs e)
        {
            DynamicViewModelBase.Mediator.UnRegisterInstance(this);
        }

        private void SizeCommandPreviewView_Loaded(object sender, RoutedEventArgs e)
        {
            // Both subscriptions use RecieveMissedNotifies, and each handler calls EmptyHoldingPen
            // for its message once it has applied an update.
            DynamicViewModelBase.Mediator.Register(Messages.UpdatePreviewUpperModidiers, UpdatePreviewUpperModidiers,
                                       Cannoli.v5_0.Interfaces.Options.RecieveMissedNotifies);
            DynamicViewModelBase.Mediator.Register(Messages.UpdatePreviewLowerModidiers, UpdatePreviewLowerModidiers,
                                       Cannoli.v5_0.Interfaces.Options.RecieveMissedNotifies);
        }

        private void UpdatePreviewLowerModidiers(object i_Obj)
        {
            // A payload of any other type is ignored and leaves both the panel and the holding pen
            // as they were.
            if (!(i_Obj is UpdateModidierArg arg))
            {
                return;
            }

            UpdateModifierControl(arg, LowerModifiers);
            DynamicViewModelBase.Mediator.EmptyHoldingPen(Messages.UpdatePreviewLowerModidiers);
        }

        public void UpdatePreviewUpperModidiers(object i_Obj)
        {
            if (!(i_Obj is UpdateModidierArg arg))
            {
                return;
            }

            UpdateModifierControl(arg, UpperModifers);
            DynamicViewModelBase.Mediator.EmptyHoldingPen(Messages.UpdatePreviewUpperModidiers);
        }

        private void UpdateModifierControl(UpdateModidierArg i_Arg, StackPanel i_ModifierContainer)
        {
            // Clearing first makes each update replace the row rather than append to it. An empty
            // SizeSymbols list leaves the panel empty.
            i_ModifierContainer.Children.Clear();

            foreach (SizeSymbol symbol in i_Arg.SizeSymbols)
            {
                // Symbols with no factory entry are skipped silently.
                if (!SymboControls.ContainsKey(symbol))
                {
                    continue;
                }

                var uiElement        = SymboControls[symbol]();
                UIElement elementToAdd;
                // Only a Length symbol whose Length string passes IsDouble is added unwrapped.
                // Every other element, including those the factory already put in a Viewbox, is
                // wrapped in a further Viewbox. A Length symbol whose string fails IsDouble
                // becomes a Viewbox around an empty TextBlock.
                if (i_Arg.Length.IsDouble() && symbol == SizeSymbol.Length)
                {
                    if (uiElement is TextBlock tb)
                    {
                        // The Length factory starts with empty text, so a Length of "12.5" shows
                        // as "/12.5".
                        tb.Text = tb.Text + "/" + i_Arg.Length;
                    }

                    elementToAdd = uiElement;
                }
                else
                {
                    elementToAdd = new Viewbox { Child = uiElement };
                }

                i_ModifierContainer.Children.Add(elementToAdd);
            }
        }

        private void LowerLimitTextBox_OnGotFocus(object i_Sender, RoutedEventArgs i_E)
        {
            // The editor view's handlers ignore the payload, so null is sent.
            DynamicViewModelBase.Mediator.NotifyColleagues(Messages.LowerLimitActivated, null);
        }

        private void UpperLimitTextBox_OnGotFocus(object i_Sender, RoutedEventArgs i_E)
        {
            DynamicViewModelBase.Mediator.NotifyColleagues(Messages.UpperLimitActivated, null);
        }

        private void LowerLimitTextBox_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Marking the tunnelling PreviewKeyDown as handled stops the text box from receiving
            // the key, so the limit cannot be typed into while IsToleranceCodeMode is true.
            if (_SizePreviewViewModel.IsToleranceCodeMode)
            {
                e.Handled = true;
            }
        }

        private void UpperLimitTextBox_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Same rule as for the lower limit box.
            if (_SizePreviewViewModel.IsToleranceCodeMode)
            {
                e.Handled = true;
            }
        }
    }
}
