namespace UserControls.ItemView
{
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Data;
    using System.Windows.Input;
    using System.Windows.Media;

    /// <summary>
    /// Interaction logic for ItemViewControl.xaml
    /// </summary>
    public sealed partial class ItemViewControl : BaseView.ViewControlBase
    {
        #region Construction

        /// <summary>
        /// Initialise static variables in this type.
        /// </summary>
        static ItemViewControl()
        {
            // The brush is read once per process, so the application resource "BackgroundDepth4"
            // must exist before the first control is created, or the cast yields null and editable
            // headers get no background.
            HeaderTextBoxStandardBackground = (SolidColorBrush)Application.Current.Resources["BackgroundDepth4"];
        }

        /// <summary>
        /// Initialise a ItemViewControl.
        /// </summary>
        public ItemViewControl()
        {
            // InitializeComponent must run first: it creates the view model from the XAML
            // DataContext, and vm is null until then.
            this.InitializeComponent();
            this.vm.CanEdit = false;

            // Set default foreground (text) color
            this.Foreground = new SolidColorBrush(Colors.White);
        }

        /// <summary>
        /// Initialife a new instance of <see cref="ItemViewControl"/>
        /// with the specified values.
        /// </summary>
        /// <param name="minWidth">The minimum width of the hosting panel.</param>
        /// <param name="orientation">The orientation of the panel.</param>
        /// <param name="flowDirection">The direction of flow within the panel.</param>
        /// <param name="labelMinWidth">The minimum width of the label.</param>
        /// <param name="isReadOnly">Flag, returns true if the content can't be changed by the user.</param>
        /// <param name="selection">The selectable values of the header, if any.</param>
        public ItemViewControl(
            double minWidth,
            Orientation orientation,
            FlowDirection flowDirection,
            double labelMinWidth,
            bool isReadOnly = true,
            SettingViewIf.Selection selection = null)
        {
            // Must precede every dockPanel, id and vm access below, since those fields and the
            // view model only exist after the XAML is loaded.
            this.InitializeComponent();
            this.dockPanel.MinWidth = minWidth;
            this.dockPanel.Orientation = orientation;
            this.dockPanel.FlowDirection = flowDirection;
            this.id.MinWidth = labelMinWidth;
            // The header templates bind IsEnabled, IsReadOnly, Background and BorderThickness to
            // CanEdit, so this one flag switches the header between editable and display-only.
            this.vm.CanEdit = !isReadOnly;

            if (null != selection)
            {
                // The items are copied into an array, so later changes to the selection's own list
                // do not reach the combo box.
                this.vm.SelectionItems = selection.Items.ToArray();
                this.vm.SelectedItem = selection.Value;
                // Remembers the starting value so the selection-changed handler can ignore a
                // change event that re-selects the same value.
                this.ComboBoxInitialSelection = selection.Value;
            }

            // Set default foreground (text) color
            if (isReadOnly)
            {
                // Only read-only rows get white text here; editable rows keep the inherited
                // foreground.
                this.Foreground = new SolidColorBrush(Colors.White);
            }
        }
        #endregion


        #region Properties

        /// <summary>
        /// Gets the viewmodel of this view.
        /// </summary>
        ItemViewControlViewModel vm => this.DataContext as ItemViewControlViewModel;

        /// <summary>
        /// The standard backgorund color of editable text boxes.
        /// </summary>
        internal static SolidColorBrush HeaderTextBoxStandardBackground;

        /// <summary>
        /// Holds the last combo box value already reported, compared as text against the newly
        /// added item.
        /// </summary>
        private string ComboBoxInitialSelection;

        #endregion


        #region Event Handler

        /// <summary>
        /// Calls the ClickedCommand defined int he viewmodel to handle the event.
        /// Sets the Handled flag to allow the parent to handle the event as well.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ItemControl_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            (this.DataContext as ItemViewControlViewModel).RelayCommand_Clicked.Execute(null);

            // Let the hosting control handle the event
            e.Handled = false;
        }
        /// <summary>
        /// Reports focus loss of the text or check box header to the view model, leaving the event
        /// unhandled so the host also sees it.
        /// </summary>
        private void header_LostFocus(object sender, RoutedEventArgs e)
        {
            (this.DataContext as ItemViewControlViewModel).RelayCommand_LostFocus.Execute(null);

            // Let the hosting control handle the event
            e.Handled = false;
        }

        /// <summary>
        /// Calls the KeyUpCommand defined int he viewmodel to handle the event.
        /// Sets the Handled flag to allow the parent to handle the event as well.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void header_KeyUp(object sender, KeyEventArgs e)
        {
            (this.DataContext as ItemViewControlViewModel).RelayCommand_KeyUp.Execute(null);

            // Let the hosting control handle the event
            e.Handled = false;
        }

        /// <summary>
        /// Handles the 'click' event for the header checkbox.  Executes the
        /// view model's 'key up' command to force changes to the underlying
        /// value.
        /// </summary>
        /// <param name="sender">The sender of the event.</param>
        /// <param name="e">The event arguments.</param>
        private void Part_HeaderCheckBox_Click(object sender, RoutedEventArgs e)
        {
            // A click on the check box is reported through the key-up command, so hosts treat a
            // toggle like a typed edit.
            vm.RelayCommand_KeyUp.Execute(null);
        }

        /// <summary>
        /// Handles the 'selection changed' event for the header combo box. 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Part_HeaderComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            //Ensure the view-model is only updated when there is a change in the combobox as the lost focus command is
            // re-called whenever focus is returned to the combobox after the dropdown list is closed.
            if (e.AddedItems.Count > 0 && ComboBoxInitialSelection != e.AddedItems[0].ToString())
            {
                (this.DataContext as ItemViewControlViewModel).RelayCommand_KeyUp.Execute(null);
                // Updated only after reporting, so selecting the same value again produces no
                // second notification.
                ComboBoxInitialSelection = e.AddedItems[0].ToString();
            }
        }
        /// <summary>
        /// Handles the 'lost focus' event for the header combo box.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Part_HeaderComboBox_LostFocus(object sender, RoutedEventArgs e)
        {
            //Ensure the lost focus event doesn't get fired while the combobox drop down menu is still open.
            if (!(sender is ComboBox comboBox)
                || true == comboBox.IsDropDownOpen
                || e.Source != comboBox
                || e.OriginalSource != comboBox)
            {
                // Ignores focus moving into the drop-down and focus events bubbling up from the
                // combo box's inner parts; only focus leaving the combo box itself is reported.
                return;
            }

            (this.DataContext as ItemViewControlViewModel).RelayCommand_LostFocus.Execute(null);
        }

        #endregion
    }

    /// <summary>
    /// Chooses the header editor from the item's HeaderType: check box for Bool, combo box for
    /// Selection, text box otherwise.
    /// </summary>
    internal class HeaderDataTemplateSelector : DataTemplateSelector
    {
        public DataTemplate TextBoxTemplate
        {
            get; set;
        }
        public DataTemplate CheckBoxTemplate
        {
            get; set;
        }
        public DataTemplate ComboBoxTemplate
        {
            get; set;
        }

        public override DataTemplate SelectTemplate(object itemObj, DependencyObject container)
        {
            if (itemObj is ItemViewIf.Item item)
            {
                switch (item.HeaderType)
                {
                    case ItemViewIf.HeaderType.Bool:
                        return CheckBoxTemplate;
                    case ItemViewIf.HeaderType.Selection:
                        return ComboBoxTemplate;
                    case ItemViewIf.HeaderType.Text:
                    // Text and any unlisted header type fall back to the text box.
                    default:
                        return TextBoxTemplate;
                }
            }
            else
            {
                // Content that is not an item, including null before an item is set, also gets the
                // text box.
                return TextBoxTemplate;
            }
        }
    }
    /// <summary>
    /// Maps the header text to a check state: only "True" in any letter case is checked; null and
    /// every other text are unchecked.
    /// </summary>
    internal class XMLTextToBooleanConverter : IValueConverter
    {
        public object Convert(object value, System.Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null)
                return false;
            if (value.ToString().Equals("True", System.StringComparison.OrdinalIgnoreCase))
                return true;
            else
                return false;
        }
        public object ConvertBack(object value, System.Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            // Writes back "True" or "False", so a header that held other text is normalised after
            // the first click.
            if (((bool)value) == false)
                return "False";
            else
                return "True";
        }
    }
    /// <summary>
    /// Inverts CanEdit for IsReadOnly; a null value passes through as null.
    /// </summary>
    internal class CanEditToReadOnlyConverter : Converter.OneWayConverter
    {
        public override object Convert(object value, System.Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null)
            {
                return null;
            }
            if (true == (bool)value)
            {
                return false;
            }
            else
            {
                return true;
            }
        }
    }
    internal class CanEditToBackgroundConverter : Converter.OneWayConverter
    {
        public override object Convert(object value, System.Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null)
            {
                return null;
            }
            if (true == (bool)value)
            {
                // Editable headers use the shared background read in the static constructor;
                // read-only ones get no background.
                return ItemViewControl.HeaderTextBoxStandardBackground;
            }
            else
            {
                return null;
            }
        }
    }
    internal class CanEditToBorderThicknessConverter : Converter.OneWayConverter
    {
        public override object Convert(object value, System.Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (value == null)
            {
                return null;
            }
            if (true == (bool)value)
            {
                // Editable headers get a 2 pixel border, read-only ones none.
                return new Thickness(2);
            }
            else
            {
                return new Thickness(0);
            }
        }
    }
    /// <summary>
    /// Viewmodel for <see cref="ItemViewControl"/>
    /// </summary>
    public sealed class ItemViewControlViewModel : BaseView.ViewModelControlBase
    {
        #region Construction & deconstruction

        /// <summary>
        /// In design mode a sample item is shown and no commands are created, so the command
        /// properties stay null there.
        /// </summary>
        public ItemViewControlViewModel()
        {
            // Create dummy data in design mode
            if (true == this.IsInDesignMode)
            {
                var bitmap = ImageProcessing.GetBitmapFromXAMLResource("plus-circle-outline", 18, 96);

                this.ItemViewModel = new ItemViewIf.ViewModelItem()
                { Item = new ItemViewIf.Item("", "Diagnostics", bitmap, "The HxItem") };

                this.ViewModel = this.ItemViewModel;

                return;
            }

            this.ItemViewModel = new ItemViewIf.ViewModelItem();

            this.ViewModel = this.ItemViewModel;

            //commands
            this.RelayCommand_Clicked = new BaseIf.ViewModelRelayCommand(o => this.Clicked());
            // Key-up, check box clicks and combo box changes all go through this command and share
            // one mediator channel.
            this.RelayCommand_KeyUp = new BaseIf.ViewModelRelayCommand(o => this.KeyUp());
            this.RelayCommand_LostFocus = new BaseIf.ViewModelRelayCommand(o => this.LostFocus());
        }
        #endregion


        #region Properties

        //mvvm - model
        /// <summary>
        /// The key of this viewmodel control.
        /// </summary>
        protected override string ViewModelMediatorId => nameof(ItemViewControlViewModel);

        /// <summary>
        /// The item of this viewmodel control.
        /// </summary>
        private readonly ItemViewIf.IViewModelItem ItemViewModel;

        //mvvm - viewmodel
        internal BaseIf.ViewModelRelayCommand RelayCommand_Clicked { get; private set; }
        internal BaseIf.ViewModelRelayCommand RelayCommand_KeyUp { get; private set; }
        internal BaseIf.ViewModelRelayCommand RelayCommand_LostFocus { get; private set; }
        #endregion


        #region Methods

        /// <summary>
        /// Execute the logic when loaded.
        /// </summary>
        protected override void Loaded()
        {

        }

        /// <summary>
        /// Execute the logic when unloaded.
        /// </summary>
        protected override void UnLoaded()
        {

        }

        /// <summary>
        /// Logic for the Clicked command inside the viewmodel (MVVM).
        /// </summary>
        internal void Clicked()
        {
            // The host receives the current item on the OUT_Clicked channel; the item may be null
            // until SetItem is called.
            this.ViewModelMediator.Notify(VMMChannel.OUT_Clicked.ToString(), this.ItemViewModel.Item);
        }

        /// <summary>
        /// Logic for the KeyUp command inside the viewmodel (MVVM).
        /// </summary>
        internal void KeyUp()
        {
            this.ViewModelMediator.Notify(VMMChannel.OUT_KeyUp.ToString(), this.ItemViewModel.Item);
        }

        /// <summary>
        /// Logic for the LostFocus command inside the viewmodel (MVVM).
        /// </summary>
        internal void LostFocus()
        {
            this.ViewModelMediator.Notify(VMMChannel.OUT_LostFocus.ToString(), this.ItemViewModel.Item);
        }

        /// <summary>
        /// Return the item of this viewmodel.
        /// </summary>
        /// <returns></returns>
        public ItemViewIf.Item GetItem()
        {
            return this.ItemViewModel.Item;
        }

        /// <summary>
        /// Set the item of this viewmodel.
        /// </summary>
        /// <param name="item"></param>
        public void SetItem(ItemViewIf.Item item)
        {
            this.ItemViewModel.Item = item;
        }

        /// <summary>
        /// Set the data of this viewmodel.
        /// </summary>
        /// <param name="o"></param>
        protected override void SetData(object o)
        {
            // Anything that is not an item is stored as null.
            this.SetItem(o as ItemViewIf.Item);
        }

        /// <summary>
        /// Get the data of this viewmodel by id.
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        protected override BaseIf.IViewModelData GetData(string id)
        {
            // The id is not used; the single held item is always returned.
            return this.GetItem();
        }
        #endregion


        #region Related objects

        /// <summary>
        /// Identifiers of the view model mediator channels.
        /// </summary>
        public enum VMMChannel { OUT_Clicked, OUT_KeyUp, OUT_LostFocus };


        public bool CanEdit
        {
            get { return canEdit; }
            set
            {
                this.canEdit = value;
                this.NotifyChangedThis(nameof(this.CanEdit));
            }
        }
        private bool canEdit;

        public string[] SelectionItems
        {
            get { return selectionItems; }
            set
            {
                this.selectionItems = value;
                this.NotifyChangedThis(nameof(this.SelectionItems));
            }
        }
        private string[] selectionItems;
        #endregion

        public string SelectedItem
        {
            get { return selectedItem; }
            set
            {
                this.selectedItem = value;
                this.NotifyChangedThis(nameof(this.SelectedItem));
            }
        }
        private string selectedItem;
    }
}
