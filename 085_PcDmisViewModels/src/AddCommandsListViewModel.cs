/*
 * Backs a modal dialog that narrows a list of command names as search text is typed and lets the
 * user pick one. Assigning SearchID raises its notification and then rebuilds CommandsToAdd from
 * the full list allCommandsToAdd. It also moves SelectedItem to the first match. Cancel sets
 * ModalResult to false before invoking CloseWindow, so the result is already false when the window
 * shuts. Dispose releases the property-change registration and then the native layer that
 * getPresentationBase hands out.
 */
using PcDmisShared;
using PcDmisShared.Commands;
using Presentation;
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace PcDmisViewModels
{
    public class AddCommandsListViewModel : ViewModelBase, IPcDmisModalViewModel
    {
        #region Private Properties
        readonly NativeAddCommandsListContainer nativeLayer;
        readonly NativePropertyChangedContainer propertyChangedRegister;
        RelayCommand okCommand;
        RelayCommand cancelCommand;
        #endregion

        ObservableCollection<string> commandsToAdd;
        string selectedItem;
        string searchID;
        public virtual Action CloseWindow { get; set; }
        /// <summary>
        /// Unfiltered source list; updateSearchList only reads it and copies the matching entries
        /// into CommandsToAdd.
        /// </summary>
        private ObservableCollection<string> allCommandsToAdd;

        /// <summary>
        /// CloseWindow must be assigned before this runs, because invoking a null delegate throws
        /// NullReferenceException.
        /// </summary>
        private void onCancel()
        {
            ModalResult = false;

            this.CloseWindow();
            GC.KeepAlive(this);
        }

        /// <summary>
        /// Matching ignores case because both sides are upper-cased. For example, searching "mo"
        /// against ["Move", "Comment"] keeps only "Move" and selects it. A null searchValue throws
        /// at ToUpper. A non-empty search that matches nothing leaves the list empty, and
        /// SelectedItem keeps its previous value.
        /// </summary>
        private void updateSearchList(string searchValue)
        {
            string searchValueUpperCase = searchValue.ToUpper();

            // Clearing in place keeps the same collection instance, so views bound to it receive
            // the removals and additions as collection changes.
            this.CommandsToAdd.Clear();
        
            for (int i = 0; i < this.allCommandsToAdd.Count; i++)
            {
                if(this.allCommandsToAdd[i].ToUpper().Contains(searchValueUpperCase))
                {
                    string strTemp = this.allCommandsToAdd[i];
                    this.CommandsToAdd.Add(strTemp);
                }
            }
            // Every string contains the empty string, so an empty search already copies every
            // entry in the loop above. This branch is reached only when allCommandsToAdd has no
            // entries, and FirstOrDefault then yields null.
            if (String.Empty == searchValue && this.CommandsToAdd.Count == 0)
            {
                this.CommandsToAdd = new ObservableCollection<string>(allCommandsToAdd);
                this.SelectedItem = allCommandsToAdd.FirstOrDefault();
            }
            else if(this.CommandsToAdd.Count > 0)
                this.SelectedItem = this.CommandsToAdd[0];
            GC.KeepAlive(this);
        }
        #region Public Interface
        /// <summary>
        /// GetPointer skips the disposal check that op_MemberSelection makes, so this returns the
        /// stored pointer without throwing, even after Dispose.
        /// </summary>
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetPointer();
        }

        public virtual RelayCommand OkCommand
        {
            get { return this.okCommand; }
        }

        public virtual RelayCommand CancelCommand
        {
            get { return this.cancelCommand; }
        }

        public virtual bool ModalResult { get; set; }
        #endregion

        public string SelectedItem
        {
            get { return this.selectedItem; }
            set
            {
                selectedItem = value;
                RaisePropertyChanged("SelectedItem");
            }
        }

        public string SearchID
        {
            get { return this.searchID; }
            set
            {
                searchID = value;
                RaisePropertyChanged("SearchID");
                // The list is refiltered on every assignment, after the notification, even when
                // the new value equals the old one.
                updateSearchList(value);
            }
        }
        public ObservableCollection<string> CommandsToAdd
        {
            get
            {
                return commandsToAdd;
            }
            set
            {
                commandsToAdd = value;
                RaisePropertyChanged("CommandsToAdd");
            }
        }

        public void ReleaseManagedResources()
        {
        }

        /// <summary>
        /// Runs in this order: managed resources, then the property-change registration, then the
        /// native layer. The nested finally blocks make each later release run even if an earlier
        /// one throws.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                try
                {
                    ReleaseManagedResources();
                }
                finally
                {
                    try
                    {
                        propertyChangedRegister.Dispose();
                    }
                    finally
                    {
                        nativeLayer.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Subclasses cannot override this method, only the virtual Dispose(bool). KeepAlive keeps
        /// the object reachable until the release calls above have returned.
        /// </summary>
        public sealed override void Dispose()
        {
            Dispose(disposing: true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
    }
}
