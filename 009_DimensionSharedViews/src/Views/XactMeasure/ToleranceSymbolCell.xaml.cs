/*
 * Code-behind for a cell that binds a collection of tolerance symbols and a chosen symbol through
 * dependency properties. When ToleranceSymbolText becomes visible on a loaded cell, it takes focus
 * and sends UpdateLayoutMessages.ToleranceZoneCell, the key under which ToleranceZoneCell
 * registers its relayout handler, so that cell re-measures around the changed content.
 */
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;

namespace DimensionSharedViews.Views.XactMeasure
{
    /// <summary>
    /// Interaction logic for ToleranceSymbolCell.xaml
    /// </summary>
    public partial class ToleranceSymbolCell : UserControl
    {
        public static readonly DependencyProperty ToleranceSymbolsProperty =
            DependencyProperty.Register(nameof(ToleranceSymbols), typeof(ObservableCollection<ToleranceSymbolViewItem>), typeof(ToleranceSymbolCell), new PropertyMetadata(null));

        public ObservableCollection<ToleranceSymbolViewItem> ToleranceSymbols
        {
            get { return (ObservableCollection<ToleranceSymbolViewItem>)GetValue(ToleranceSymbolsProperty); }
            set { SetValue(ToleranceSymbolsProperty, value); }
        }

        public static readonly DependencyProperty ToleranceSymbolProperty =
            DependencyProperty.Register(nameof(ToleranceSymbol), typeof(ToleranceSymbolViewItem), typeof(ToleranceSymbolCell), new PropertyMetadata(null));

        public ToleranceSymbolViewItem ToleranceSymbol
        {
            get { return (ToleranceSymbolViewItem)GetValue(ToleranceSymbolProperty); }
            set { SetValue(ToleranceSymbolProperty, value); }
        }

        public ToleranceSymbolCell()
        {
            InitializeComponent();
        }

        private void ToleranceSymbolText_OnIsVisibleChanged(object i_Sender, DependencyPropertyChangedEventArgs i_E)
        {
            // Only a change to visible after loading acts; hiding the text, or turning visible
            // before Loaded, sends nothing.
            if ((bool)i_E.NewValue && IsLoaded)
            {
                ToleranceSymbolText.Focus();
                // The message carries null because the ToleranceZoneCell handler ignores its
                // argument.
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.ToleranceZoneCell, null);
            }
        }
    }
}
