using PcDmisShared;
using PcDmisShared.Commands;
using System.Collections.ObjectModel;
using System.Windows;

namespace PcDmisViewModels
{
    /// <summary>
    /// Menu item shown in the summary view; nested items go in Items, and only IsEnabled,
    /// IsChecked, IsVisible and Items raise change notifications.
    /// </summary>
    public class SummaryViewMenuItem : ViewModelBase
    {
        /// <summary>
        /// Command that will be executed when the header is clicked
        /// </summary>
        private RelayCommand command = null;

        /// <summary>
        /// Boolean used to indicate if command is enabled or not
        /// </summary>
        private bool isEnabled = false;

        /// <summary>
        /// Boolean used to indicate if checkbox is checked if present
        /// </summary>
        private bool isChecked = false;

        /// <summary>
        /// Value used to track the visibility state of the menu item.
        /// </summary>
        private Visibility isVisible = Visibility.Visible;

        /// <summary>
        /// Items that belong to this item.
        /// This is used for nested commands
        /// </summary>
        private ObservableCollection<SummaryViewMenuItem> items = null;

        /// <summary>
        /// The header of the menu item
        /// </summary>
        private string header;

        /// <summary>
        /// Backs IsCheckable; it has no change notification, so it must be set before the item is
        /// bound.
        /// </summary>
        private bool checkbox;

        /// <summary>
        /// The inputGestureText to display alongside the menu item
        /// </summary>
        private string inputGestureText;

        /// <summary>
        /// Setting the header raises no change notification, so a binding only sees the value
        /// present when it was made.
        /// </summary>
        public string Header
        {
            get
            {
                return header;
            }

            set
            {
                header = value;
            }
        }

        public RelayCommand Command
        {
            get
            {
                return command;
            }

            set
            {
                command = value;
            }
        }

        /// <summary>
        /// Every '=' in the header becomes '_', so "A=B" gives "A_B". This throws if Header is
        /// null.
        /// </summary>
        public override string ToString()
        {
            return Header.Replace('=', '_');
        }

        public bool IsEnabled
        {
            get
            {
                return isEnabled;
            }

            set
            {
                isEnabled = value;
                RaisePropertyChanged("IsEnabled");
            }
        }

        public bool IsCheckable
        {
            get
            {
                return checkbox;
            }

            set
            {
                checkbox = value;
            }
        }

        public bool IsChecked
        {
            get
            {
                return isChecked;
            }

            set
            {
                isChecked = value;
                RaisePropertyChanged("IsChecked");
            }
        }

        /// <summary>
        /// Despite its name this holds a Visibility value rather than a bool, so a Collapsed or
        /// Hidden state can be bound directly.
        /// </summary>
        public Visibility IsVisible
        {
            get
            {
                return this.isVisible;
            }

            set
            {
                this.isVisible = value;
                this.RaisePropertyChanged("IsVisible");
            }
        }

        /// <summary>
        /// Text only; nothing here binds the gesture to a key, and changes after binding are not
        /// announced.
        /// </summary>
        public string InputGestureText
        {
            get
            {
                return inputGestureText;
            }

            set
            {
                inputGestureText = value;
            }
        }

        /// <summary>
        /// Replacing the whole collection raises "Items", while adding to or removing from it is
        /// reported by the ObservableCollection itself.
        /// </summary>
        public ObservableCollection<SummaryViewMenuItem> Items
        {
            get
            {
                return items;
            }

            set
            {
                items = value;
                RaisePropertyChanged("Items");
            }
        }
    }
}
