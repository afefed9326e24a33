using UserControls.BaseIf;

namespace UserControls.ExpanderViewIf
{
    /// <summary>
    /// View model of an expander list and its currently selected expander.
    /// </summary>
    internal class ViewModelExpander : ViewModelBase, IViewModelExpander
    {
        /// <summary>
        /// Define an observable collection of expander-items
        /// </summary>
        private ObservableCollectionExpanderItems ExpanderItems_;

        /// <summary>
        /// Stores the currently 'select' item of the <see cref="ExpanderItems_"/> Collection
        /// </summary>
        private ExpanderItem CurrentExpanderItem_;

        /// <summary>
        /// Gets the collection of expander-items.
        /// </summary>
        /// <value>
        /// The <see cref="ObservableCollectionExpanderItems"/>
        /// </value>
        public ObservableCollectionExpanderItems ExpanderItems
        {
            get
            {
                return this.ExpanderItems_;
            }

            private set
            {
                this.ExpanderItems_ = value;
                this.NotifyChangedThis();
            }
        }

        /// <summary>
        /// Gets or sets the currently select item of the <see cref="ExpanderItems"/> Collection
        /// </summary>
        /// <value>
        /// The <see cref="ExpanderItem"/>
        /// </value>
        public ExpanderItem CurrentExpanderItem
        {
            get
            {
                return this.CurrentExpanderItem_;
            }

            // The selection is not checked to be a member of ExpanderItems and may be null.
            set
            {
                this.CurrentExpanderItem_ = value;
                this.NotifyChangedThis();
            }
        }

        /// <summary>
        /// Initializes a new instance of the ViewModelExpander class.
        /// </summary>
        public ViewModelExpander()
        {
            // The collection is created once here; its setter is private, so bindings can rely on
            // the same instance.
            this.ExpanderItems = new ObservableCollectionExpanderItems();
        }
    }
}
