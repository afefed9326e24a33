namespace PcDmisViewModels
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using Cannoli.v5_0.Base.ViewModels.Raw;
    using Cannoli.v5_0.Base.ViewModels.Raw;
    using PcDmisShared;
    using PcDmisShared.Commands;
    using Presentation;

    /// <summary>
    /// Main ViewModel used for display machine setup dialog box
    /// </summary>
    public partial class MachineSetupViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        private readonly MachineSetupNativeContainer nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private RelayCommand okCommand;
        private RelayCommand cancelCommand;
        private RelayCommand applyCommand;
        private RelayCommand machineChangeCommand;

        private RelayCommand killFocusLengthCommand;
        private RelayCommand killFocusWidthCommand;
        private RelayCommand killFocusHeightCommand;

        private RelayCommand saveCommand;
        private int recentIndex;
        private ObservableCollection<CollectionModel> collections;

        /// <summary>
        /// Gets or sets a method used for closing the dialog box associated with this view model
        /// </summary>
        public virtual Action CloseWindow { get; set; }

        /// <summary>
        /// Gets a pointer to native presenter logic object
        /// </summary>
        /// <returns> Returns pointer to native presenter logic base object</returns>
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            // The native pointer is cast to the shared presentation base type that the hook
            // interface expects. It must not be used after this view model is disposed.
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetMachineSetupPointer();
        }

        /// <summary>
        /// Window-message hook that handles no messages; it always returns zero.
        /// </summary>
        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }

        /// <summary>
        /// Command for FormEdit OK button
        /// </summary>
        public RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Cancel" button
        /// </summary>
        public virtual RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Apply" button
        /// </summary>
        public virtual RelayCommand ApplyCommand
        {
            get
            {
                return this.applyCommand;
            }
        }

        /// <summary>
        /// Gets command that is called when user clicks on the "Machine List" button
        /// </summary>
        public virtual RelayCommand MachineChange
        {
            get
            {
                return this.machineChangeCommand;
            }
        }

        public virtual RelayCommand KillFocusLength
        {
            get
            {
                return this.killFocusLengthCommand;
            }
        }

        public virtual RelayCommand KillFocusWidth
        {
            get
            {
                return this.killFocusWidthCommand;
            }
        }

        public virtual RelayCommand KillFocusHeight
        {
            get
            {
                return this.killFocusHeightCommand;
            }
        }

        /// <summary>
        /// Gets command that is Called when user clicks mouse to Save machine list
        /// </summary>
        public virtual RelayCommand SaveCommand
        {
            get
            {
                return this.saveCommand;
            }
        }

        /// <summary>
        /// Gets or sets index of recent machine in list
        /// </summary>
        public int RecentIndex
        {
            get
            {
                return this.recentIndex;
            }

            set
            {
                // Change notification is raised on every assignment, even when the index is
                // unchanged.
                this.recentIndex = value;
                this.RaisePropertyChanged("RecentIndex");
            }
        }

        /// <summary>
        /// Gets or sets collection folders representing machines group
        /// </summary>
        public ObservableCollection<CollectionModel> Collections { get; set; }

        #region Private Methods

        /// <summary>
        /// Function that will raise property changed for all XYZ properties
        /// </summary>
        private void RaisePropertyChangedXYZ()
        {
            // The property names are passed as strings, so renaming a bound property means
            // changing this list as well.
            this.RaisePropertyChanged("X");
            this.RaisePropertyChanged("Y");
            this.RaisePropertyChanged("Z");
        }

        /// <summary>
        /// Function called to retrieve recent collection index
        /// </summary>
        /// <param name="name">name of machine</param>
        /// <returns>index</returns>
        private int GetCollectionIndex(string name)
        {
            // Linear search for the first group whose name matches exactly, using ordinal,
            // case-sensitive string comparison. Null entries are skipped. Returns -1 when nothing
            // matches or the list is empty.
            int index = 0;
            while (index < this.collections.Count)
            {
                if (this.collections[index] != null)
                {
                    if (this.collections[index].ItemName == name)
                    {
                        return index;
                    }
                }

                index++;
            }

            return -1;
        }
        #endregion

        /// <summary>
        /// Releases resources held by this view model
        /// </summary>
        public void ReleaseResources()
        {
        }

        /// <summary>
        /// Releases the view model and its native objects
        /// </summary>
        /// <param name="disposing">true when called from Dispose</param>
        protected virtual void Dispose(bool disposing)
        {
            // Each step runs even if an earlier one throws. The native layer is released last. If
            // more than one step throws, the later exception replaces the earlier one.
            if (disposing)
            {
                try
                {
                    this.ReleaseResources();
                }
                finally
                {
                    try
                    {
                        this.propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        this.nativeLayer.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Releases the view model and its native objects
        /// </summary>
        public sealed override void Dispose()
        {
            // SuppressFinalize stops finalization for this object once it has been released
            // explicitly.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Describes basic object with Name and Selectable properties
        /// </summary>
        public class ItemModel
        {
            private ItemModel parent;
            private string itemName;
            private bool isSelected;
            private bool isExpanded;
            private bool isExposed;

            // -------------------------------------------------
            #region PROPERTIES
            // -------------------------------------------------

            /// <summary>
            /// Gets or sets parent object
            /// </summary>
            public ItemModel Parent
            {
                get
                {
                    return this.parent;
                }

                set
                {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Gets or sets name of this object
            /// </summary>
            public string ItemName
            {
                get
                {
                    return this.itemName;
                }

                set
                {
                    this.itemName = value;
                }
            }

            /// <summary>
            /// Gets or sets a value indicating whether is object selected
            /// </summary>
            public bool IsSelected
            {
                get
                {
                    return this.isSelected;
                }

                set
                {
                    this.isSelected = value;
                }
            }

            /// <summary>
            /// Gets or sets a value indicating whether is object expanded
            /// </summary>
            public bool IsExpanded
            {
                get
                {
                    return this.isExpanded;
                }

                set
                {
                    this.isExpanded = value;
                }
            }

            /// <summary>
            /// Gets or sets a value indicating whether is object exposed
            /// </summary>
            public bool IsExposed
            {
                get
                {
                    return this.isExposed;
                }

                set
                {
                    this.isExposed = value;
                }
            }

            #endregion

            #region Public function
            /// <summary>
            /// Select this item function.
            /// </summary>
            public void SelectItem()
            {
                // The field is set directly, so no other code runs for this item.
                this.isSelected = true;

                ItemModel parentItem = this.parent;
                // Every ancestor up to the root is expanded so the selected item becomes visible.
                // The Parent chain must end in null, or this loop never terminates.
                while (parentItem != null)
                {
                    parentItem.IsExpanded = true;
                    parentItem = parentItem.Parent;
                }
            }
            #endregion

        }

        /// <summary>
        /// Describes group of folder that could be expanded or collapse
        /// </summary>
        public class FactoryCollectionModel : ItemModel
        {
            private ObservableCollection<ItemModel> machineList;

            // -------------------------------------------------
            #region PROPERTIES
            // -------------------------------------------------
            /// <summary>
            /// Gets or sets collection of machine
            /// </summary>
            public ObservableCollection<ItemModel> MachineList
            {
                get
                {
                    return this.machineList;
                }

                set
                {
                    this.machineList = value;
                }
            }
            #endregion
        }

        /// <summary>
        /// Describes machines group
        /// </summary>
        public class CollectionModel : ItemModel
        {
            private ObservableCollection<FactoryCollectionModel> factoryList;

            // -------------------------------------------------
            #region PROPERTIES
            // -------------------------------------------------
            /// <summary>
            /// Gets or sets collection
            /// </summary>
            public ObservableCollection<FactoryCollectionModel> FactoriesList
            {
                get
                {
                    return this.factoryList;
                }

                set
                {
                    this.factoryList = value;
                }
            }
            #endregion
            #region Public functions
            /// <summary>
            /// Function called to retrieve recent factory collection index
            /// </summary>
            /// <param name="name">name of machine</param>
            /// <returns>index</returns>
            public int GetFactoryCollectionIndex(string name)
            {
                // Same search as the group lookup, applied to factories: the first exact ordinal
                // match wins, null entries are skipped, and -1 means no match.
                int index = 0;
                while (index < this.factoryList.Count)
                {
                    if (this.factoryList[index] != null)
                    {
                        if (this.factoryList[index].ItemName == name)
                        {
                            return index;
                        }
                    }

                    index++;
                }

                return -1;
            }
            #endregion
        }
    }
}
