/*
 * Drives the archive browser. SetData receives the archive folder and the data list over two
 * mediator channels, and a new list leads to Selected, which resets custom filtering at idle and
 * reloads the entry list. Entry names and entry text are not read here; they are requested through
 * OnGetArchiveEntries and OnGetArchiveEntry, whose handlers fill the args objects synchronously.
 * The code-behind calls DisplayGraph, CustomFiltering, InfoEdited, Selected and SelectedInfo on UI
 * events, and results go back out through OnTextEditorContentChanged, OnShowGraph and
 * OnCloseGraph. CurrentInfo remembers the last loaded archive-plus-entry key so that repeated
 * selections do not reload.
 */
using System;
using System.Collections.ObjectModel;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Threading;
using UserControls.ArchiveIf;
using UserControls.ArchiveViewIf;
using UserControls.BaseIf;
using UserControls.BaseView;
using UserControls.DataIf;

namespace UserControls.ArchiveView
{
    public sealed class ArchiveViewControlViewModel : ViewModelControlBase
    {
        #region properties
        #region static
        public enum VMMChannel
        {
            IN_FolderChanged,
            IN_ListChanged,
        }

        /// <summary>
        /// With several subscribers, invoking OnCanGraph returns only the last handler's result, as
        /// with any multicast delegate.
        /// </summary>
        public delegate bool CanGraph(string value);

        public event CanGraph OnCanGraph;
        public event EventHandler<string> OnShowGraph;
        public event EventHandler<bool> OnCloseGraph;
        public event EventHandler<bool> OnDisplayGraphChanged;
        public event EventHandler<string> OnInitComboBoxInfos;
        public event EventHandler<string> OnTextEditorContentChanged;
        #endregion static
        #region private

        private readonly ViewModelArchive ArchiveViewModel;
        /// <summary>
        /// Key of the last entry sent to the editor: the archive path concatenated with the entry
        /// name. Null means nothing is loaded.
        /// </summary>
        private string CurrentInfo;
        protected override string ViewModelMediatorId { get => "ArchiveViewControlViewModel"; }

        #endregion private       
        #endregion properties
        #region constructors
        #region public

        public ArchiveViewControlViewModel()
        {
            // In the designer the model is preset with custom filtering on, graphing allowed and a
            // *.log pattern.
            if (IsInDesignMode)
            {
                ArchiveViewModel = new ViewModelArchive
                {
                    CustomFiltering = true,
                    CanGraph = true,
                    InfoEdited = "*.log"
                };
                ViewModel = ArchiveViewModel;
            }
            else
            {
                ArchiveViewModel = new ViewModelArchive();
                ViewModel = ArchiveViewModel;
            }
        }

        #endregion public
        #region protected

        protected override void Loaded()
        {
        }

        protected override void UnLoaded()
        {
        }

        /// <summary>
        /// Both channels deliver to SetData, which tells the archive and the list apart by runtime
        /// type.
        /// </summary>
        internal override void RegisterVMMChannels(IViewModelMediatorContent content)
        {
            content.AddChannel(VMMChannel.IN_FolderChanged.ToString(), SetData);
            content.AddChannel(VMMChannel.IN_ListChanged.ToString(), SetData);
        }

        internal override void UnRegisterVMMChannels(IViewModelMediatorContent content)
        {
            // Channels are removed by the same names they were added under.
            content.RemoveChannel(VMMChannel.IN_ListChanged.ToString());
            content.RemoveChannel(VMMChannel.IN_FolderChanged.ToString());
        }        
        #region events
        public event EventHandler<string> OnExtractArchive;
        public event EventHandler<GetArchiveEntryArgs> OnGetArchiveEntry;
        public event EventHandler<GetArchiveEntriesArgs> OnGetArchiveEntries;
        #endregion events
        #endregion protected
        #region internal

        internal void DisplayGraph()
        {
            // Listeners learn the new toggle state before any extraction starts.
            OnDisplayGraphChanged?.Invoke(this, ArchiveViewModel.DisplayGraph);

            if (ArchiveViewModel.DisplayGraph)
            {
                // The graph is shown only when an extraction handler exists, and that handler runs
                // synchronously first. The graph path is the archive's folder, then its file name
                // without extension, then the entry; for example, C:\data\run1.zip and a.log give
                // C:\data\run1\a.log.
                if (OnExtractArchive != null)
                {
                    OnExtractArchive(this, ArchiveViewModel.Selected.FilePath);
                    OnShowGraph?.Invoke(this, Path.GetDirectoryName(ArchiveViewModel.Selected.FilePath) + "\\" + Path.GetFileNameWithoutExtension(ArchiveViewModel.Selected.FilePath) + "\\" + ArchiveViewModel.SelectedInfo);
                }
            }
            else
            {
                OnCloseGraph?.Invoke(this, true);
            }
        }

        internal void SelectedInfo()
        {
            // CanGraph is refreshed on every selection, even when the entry load below is skipped.
            if (OnCanGraph != null)
            {
                ArchiveViewModel.CanGraph = OnCanGraph(ArchiveViewModel.SelectedInfo);
            }

            if (ArchiveViewModel.Selected != null)
            {
                if (ArchiveViewModel.Selected.FilePath != null && ArchiveViewModel.SelectedInfo != null && OnGetArchiveEntry != null)
                {
                    // The key is plain concatenation: C:\a.zip and x.log give C:\a.zipx.log. An
                    // equal key means this entry is already shown, so nothing is fetched.
                    var storedInfo = ArchiveViewModel.Selected.FilePath + ArchiveViewModel.SelectedInfo;

                    if (CurrentInfo == storedInfo)
                    {
                        return;
                    }

                    CurrentInfo = storedInfo;
                    var args = new GetArchiveEntryArgs(ArchiveViewModel.Selected.FilePath, ArchiveViewModel.SelectedInfo);

                    // The handler has to fill args.Entry before returning. The editor is then
                    // updated on a thread-pool thread, so OnTextEditorContentChanged subscribers
                    // are called off the UI thread.
                    OnGetArchiveEntry(this, args);
                    _ = Task.Run(() => OnTextEditorContentChanged?.Invoke(this, args.Entry));
                }
                else
                {
                    // A missing path, entry name or entry handler clears the key and empties the
                    // editor.
                    CurrentInfo = null;
                    OnTextEditorContentChanged?.Invoke(this, string.Empty);
                }
            }
            else if (!(ArchiveViewModel.DataList?.Count > 0))
            {
                // With no selection and a null or empty data list, the entry list and the key are
                // cleared. With items present but nothing selected, nothing changes.
                ArchiveViewModel.Infos = null;
                CurrentInfo = null;
            }
        }

        internal void InfoEdited()
        {
            // Custom filtering queries entries with the user's pattern and opens the drop-down.
            // Otherwise, and always in the designer, the archive's DefaultContentFilter is used.
            if (ArchiveViewModel.CustomFiltering && !IsInDesignMode)
            {
                ArchiveViewModel.DropDownOpen = true;
                if (ArchiveViewModel.Selected != null && OnGetArchiveEntries != null)
                {
                    var args = new GetArchiveEntriesArgs(ArchiveViewModel.Selected.FilePath, ArchiveViewModel.InfoEdited);

                    OnGetArchiveEntries(this, args);
                    ArchiveViewModel.Infos = args.Entries;
                }
            }
            else if (ArchiveViewModel.Selected != null && OnGetArchiveEntries != null)
            {
                var args = new GetArchiveEntriesArgs(ArchiveViewModel.Selected.FilePath, ArchiveViewModel.ArchiveFolder.DefaultContentFilter);

                OnGetArchiveEntries(this, args);
                ArchiveViewModel.Infos = args.Entries;
            }
        }

        /// <summary>
        /// Deferred to ApplicationIdle on the main window's dispatcher, so it runs after pending
        /// higher-priority work. It ends with custom filtering off and the default entry list
        /// reloaded.
        /// </summary>
        internal void Selected() => _ = Application.Current.MainWindow.Dispatcher.BeginInvoke(DispatcherPriority.ApplicationIdle, new Action(() =>
                                  {
                                      ArchiveViewModel.CustomFiltering = false;
                                      CustomFiltering();
                                  }));

        internal void CustomFiltering()
        {
            // The view's converter gets DisableContentFilter first. ArchiveFolder must already
            // have been set through SetData.
            OnInitComboBoxInfos?.Invoke(this, ArchiveViewModel.ArchiveFolder.DisableContentFilter);

            if (ArchiveViewModel.CustomFiltering)
            {
                // Switching on custom filtering starts from *.*, so InfoEdited lists every entry.
                ArchiveViewModel.InfoEdited = "*.*";
                InfoEdited();
            }
            else
            {
                // The pattern box shows the default filter, which is also the filter used to fill
                // the list.
                ArchiveViewModel.InfoEdited = ArchiveViewModel.ArchiveFolder.DefaultContentFilter;

                if (ArchiveViewModel.Selected != null && OnGetArchiveEntries != null)
                {
                    var args = new GetArchiveEntriesArgs(ArchiveViewModel.Selected.FilePath, ArchiveViewModel.ArchiveFolder.DefaultContentFilter);

                    OnGetArchiveEntries(this, args);
                    ArchiveViewModel.Infos = args.Entries;

                    // Selecting the first entry waits until idle, after the new Infos has been
                    // applied. This relies on the handler having set args.Entries.
                    _ = Application.Current.MainWindow.Dispatcher.BeginInvoke(DispatcherPriority.ApplicationIdle, new Action(() =>
                    {
                        if (ArchiveViewModel.Infos.Count > 0)
                        {
                            ArchiveViewModel.SelectedInfo = ArchiveViewModel.Infos[0];
                            SelectedInfo();
                        }
                        else
                        {
                            // An empty list leaves the editor blank.
                            CurrentInfo = null;
                            OnTextEditorContentChanged?.Invoke(this, string.Empty);
                        }
                    }));
                }
                else
                {
                    // SelectedInfo then sees a null entry. The key and the editor are cleared
                    // either way.
                    ArchiveViewModel.SelectedInfo = null;
                    SelectedInfo();
                    CurrentInfo = null;
                    OnTextEditorContentChanged?.Invoke(this, string.Empty);
                }
            }
        }

        private void DataListChanged(ObservableCollection<IDataModel> data)
        {
            // A new list resets filtering through Selected, which reloads the default entries.
            ArchiveViewModel.DataList = data;
            Selected();
        }
        #endregion internal
        #region private

        protected override void SetData(object obj)
        {
            // Objects of any other type are ignored.
            if (obj is IArchive archive)
            {
                ArchiveViewModel.ArchiveFolder = archive;
            }
            else if (obj is ObservableCollection<IDataModel> data)
            {
                DataListChanged(data);
            }
        }
        #endregion private
        #endregion constructors
    }
}
