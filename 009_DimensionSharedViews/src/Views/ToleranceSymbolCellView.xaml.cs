/*
 * Shows a tolerance symbol cell, with the available symbols, the current symbol and an editability
 * flag as bindable properties. On load it attaches a filter to the GroupedToleranceSymbols
 * collection view so that only matched symbols are listed. When the symbol text becomes visible in
 * a loaded view, the text takes focus and the control broadcasts the ToleranceZoneCellView layout
 * message.
 */
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for ToleranceSymbolCellView.xaml
    /// </summary>
    public partial class ToleranceSymbolCellView : UserControl
    {
        #region DependencyProperties

        public static readonly DependencyProperty ToleranceSymbolsProperty =
             DependencyProperty.Register("ToleranceSymbols",
             typeof(ObservableCollection<ToleranceSymbolViewItem>),
             typeof(ToleranceSymbolCellView), new PropertyMetadata(null));

        public static readonly DependencyProperty ToleranceSymbolProperty =
             DependencyProperty.Register("ToleranceSymbol",
             typeof(ToleranceSymbolViewItem),
             typeof(ToleranceSymbolCellView), new PropertyMetadata(null));

        /// <summary>
        /// Defaults to true, so the tolerance type stays editable unless a caller turns it off.
        /// </summary>
        public static readonly DependencyProperty IsToleranceTypeEditableProperty =
             DependencyProperty.Register("IsToleranceTypeEditable",
             typeof(bool), typeof(ToleranceSymbolCellView), new PropertyMetadata(true));


        public ObservableCollection<ToleranceSymbolViewItem> ToleranceSymbols
        {
            get => (ObservableCollection<ToleranceSymbolViewItem>)GetValue(ToleranceSymbolsProperty);
            set => SetValue(ToleranceSymbolsProperty, value);
        }

        public ToleranceSymbolViewItem ToleranceSymbol
        {
            get => (ToleranceSymbolViewItem)GetValue(ToleranceSymbolProperty);
            set => SetValue(ToleranceSymbolProperty, value);
        }

        public bool IsToleranceTypeEditable
        {
            get => (bool) GetValue(IsToleranceTypeEditableProperty);
            set => SetValue(IsToleranceTypeEditableProperty, value);
        }
        #endregion

        #region Constructor

        public ToleranceSymbolCellView()
        {
            InitializeComponent();
            this.Loaded += (sender, e) =>
            {

                // FindResource searches this control and its ancestors and throws if the key is
                // absent. The as-cast yields null when the resource is not a CollectionViewSource,
                // and then no filter is attached.
                var view = this.FindResource("GroupedToleranceSymbols") as CollectionViewSource;
                if (view != null)
                {
                    view.Filter += (inSender, inArgs) =>
                    {
                        var toleranceSymboleViewItem = inArgs.Item as ToleranceSymbolViewItem;
                        // An item is kept only when it is a ToleranceSymbolViewItem whose
                        // IsMatched is true; items of any other type are filtered out.
                        inArgs.Accepted = toleranceSymboleViewItem != null && toleranceSymboleViewItem.IsMatched;
                    };
                }
            };
        }

        #endregion
        #region Private Methods
        private void ToleranceSymbolText_OnIsVisibleChanged(object i_Sender, DependencyPropertyChangedEventArgs i_E)
        {
            // Visibility changes before the control has loaded are ignored.
            if ((bool)i_E.NewValue && this.IsLoaded)
            {
                ToleranceSymbolText.Focus();
                // Sends the relayout message under the ToleranceZoneCellView key, not the
                // DatumCellView key, so it reaches handlers registered for tolerance zone cells.
                DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.ToleranceZoneCellView, null);
            }
        }
        #endregion
    }
}
