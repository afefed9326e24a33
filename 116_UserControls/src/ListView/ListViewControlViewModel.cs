/*
 * Drives a list control paired with a command bar: the list, selection and column settings live in
 * an inner ViewModelList, and a host fills and changes them through events. Wire finds a
 * CommandBarControlViewModel among the given models and routes its can-execute and execute events
 * into two switch dispatchers, which call the Can* checks and the matching actions. Each check
 * joins an optional host veto with a visibility flag or with list or selection state. Actions hand
 * the live collection or the selected item to the host, and several then reload through Refresh.
 * Visibility and Tip properties forward to the command bar, so they need Wire first.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Controls;
using UserControls.BaseIf;
using UserControls.BaseView;
using UserControls.CommandBar;
using UserControls.DataIf;
using UserControls.ListViewIf;
using UserControls.Services;
using Cannoli.Services.MessageBox.Types;

namespace UserControls.ListView
{
    public sealed class ListViewControlViewModel : ViewModelControlBase
    {
        /// <summary>
        /// Handlers receive each loaded entry by reference and may swap it for another model;
        /// Refresh writes the result back into the same slot.
        /// </summary>
        public delegate void CreateDataModel(ref IDataModel dataModel);
        public event CreateDataModel OnCreateDataModel;
        public event EventHandler<IDataModel> OnSelectionChange;
        /// <summary>
        /// Raised by Refresh and Import with the live collection after the host has changed it.
        /// </summary>
        public event EventHandler<ObservableCollection<IDataModel>> OnListChange;
        /// <summary>
        /// Used for host vetoes of command availability. With several handlers attached, a
        /// multicast call returns only the last handler's result, so an earlier handler's false is
        /// lost.
        /// </summary>
        public delegate bool Can();
        public event Can OnCanExecuteRefresh;
        public event Can OnCanExecuteImport;
        public event Can OnCanExecuteExport;
        public event Can OnCanExecuteDelete;
        public event Can OnCanExecuteDeleteAll;
        public event Can OnCanExecuteGet;
        public event Can OnCanExecutePut;
        /// <summary>
        /// Receives the live collection, so handlers add, remove or edit entries in place rather
        /// than returning a new list.
        /// </summary>
        public delegate void ExecuteList(ObservableCollection<IDataModel> dataModelList);
        public event ExecuteList OnExecuteRefresh;
        public event ExecuteList OnExecuteImport;
        /// <summary>
        /// Receives a single item; the dispatcher passes the current Selected, which can be null
        /// for Export because CanExport does not require a selection.
        /// </summary>
        public delegate void Execute(IDataModel dataModel);
        public event Execute OnExecuteExport;
        public event Execute OnExecuteDelete;
        public event ExecuteList OnExecuteDeleteAll;
        public event ExecuteList OnExecuteGet;
        public event Execute OnExecutePut;

        /// <summary>
        /// Plain delegate fields rather than events, so any holder can reassign or invoke them;
        /// both are raised with a null argument.
        /// </summary>
        public EventHandler<object> OnBeginAutoGeneratingColumns, OnListViewLoaded;

        /// <summary>
        /// Owns the displayed collection, the selection and the column settings, and is also
        /// exposed through the base class's ViewModel property in the constructor.
        /// </summary>
        private readonly ViewModelList ListViewModel;
        /// <summary>
        /// Detaches the refresh and get actions, the import, export and get vetoes and the
        /// selection listener; every other handler stays attached.
        /// </summary>
        public void ClearEvents()
        {
            OnExecuteRefresh = null;
            OnExecuteGet = null;
            OnCanExecuteImport = null;
            OnCanExecuteExport = null;
            OnCanExecuteGet = null;
            OnSelectionChange = null;
        }
        /// <summary>
        /// Identifies this view model to the base class by its type name.
        /// </summary>
        protected override string ViewModelMediatorId
        {
            get { return nameof(ListViewControlViewModel); }
        }

        /// <summary>
        /// Bound command that reloads straight through Refresh; no can-execute check is supplied,
        /// so it bypasses CanRefresh and the host veto.
        /// </summary>
        public ViewModelRelayCommand RelayCommandRefresh
        {
            get; private set;
        }

        /// <summary>
        /// Backs VisibilityCommandBar; the bar is shown by default.
        /// </summary>
        private bool cmdBarVisibility = true;

        public ListViewControlViewModel()
        {
            _ = IsInDesignMode;
            ListViewModel = new ViewModelList();
            ViewModel = this.ListViewModel;

            RelayCommandRefresh = new ViewModelRelayCommand(
                o =>
                {
                    Refresh(o);
                }, null);
        }

        /// <summary>
        /// Shortcut to the inner list's collection; Refresh creates it when it is null, while the
        /// other members here read it directly.
        /// </summary>
        private ObservableCollection<IDataModel> DataList
        {
            get
            {
                return ListViewModel.DataList;
            }
        }

        /// <summary>
        /// Empties the collection without creating it when null, without raising OnListChange and
        /// without changing Selected.
        /// </summary>
        public void Clear()
        {
            DataList.Clear();
        }

        protected override void Loaded()
        {
        }

        protected override void UnLoaded()
        {
        }

        internal void BeginAutoGeneratingColumns()
        {
            // Raises OnBeginAutoGeneratingColumns with this view model as sender and null data.
            OnBeginAutoGeneratingColumns?.Invoke(this, null);
        }
        internal void OnListViewControlLoaded()
        {
            // Raises OnListViewLoaded with this view model as sender and null data.
            OnListViewLoaded?.Invoke(this, null);
        }
        /// <summary>
        /// Rebuilds the list through the host: the collection is emptied or created,
        /// OnExecuteRefresh fills it, OnCreateDataModel may replace each entry, OnListChange
        /// reports the result and SetSelection picks the selection. Passing an IDataModel selects
        /// it; anything else selects the first entry, or null on an empty list.
        /// </summary>
        private void Refresh(object obj)
        {
            if (ListViewModel.DataList != null)
            {
                // Clearing keeps the same collection instance, so anything holding the reference
                // sees the reload.
                ListViewModel.DataList.Clear();
            }
            else
            {
                ListViewModel.DataList = new ObservableCollection<IDataModel>();
            }
            OnExecuteRefresh?.Invoke(this.ListViewModel.DataList);
            // An index loop lets each slot be reassigned while iterating; replacing an item inside
            // a foreach over the collection would invalidate its enumerator.
            for(int i=0;i<ListViewModel.DataList.Count; i++)
            {
                IDataModel dataModel = ListViewModel.DataList[i];
                // Without a handler the same entry is written back, which still raises a Replace
                // notification on the collection.
                OnCreateDataModel?.Invoke(ref dataModel);
                ListViewModel.DataList[i] = dataModel;
            }
            OnListChange?.Invoke(this, DataList);
            SetSelection(obj);
        }

        public IDataModel DataModel
        {
            get;
            private set;
        }

        /// <summary>
        /// Host veto first, then the Import visibility flag; with no handler only visibility
        /// decides. Example: handler returns true but VisibilityImport is false, so the result is
        /// false.
        /// </summary>
        private bool CanImport()
        {
            bool ret = true;
            if (OnCanExecuteImport != null)
            {
                ret = OnCanExecuteImport();
            }

            return ret && this.VisibilityImport;
        }

        private void Import(object obj)
        {
            // The host adds to or edits the live collection; unlike Refresh, entries are not
            // passed through OnCreateDataModel and the selection is left as it was.
            OnExecuteImport?.Invoke(DataList);
            OnListChange?.Invoke(this, DataList);
        }

        /// <summary>
        /// Same pattern as CanImport with the Export flag; no selection is required, so Export may
        /// pass null to the host.
        /// </summary>
        private bool CanExport()
        {
            bool ret = true;
            if (OnCanExecuteExport != null)
            {
                ret = OnCanExecuteExport();
            }
            return ret && VisibilityExport;
        }

        private void Export(object obj)
        {
            OnExecuteExport?.Invoke(Selected);
        }

        /// <summary>
        /// Design mode always enables it. Otherwise it needs the host's consent and at least one
        /// entry; no visibility flag is consulted.
        /// </summary>
        private bool CanDeleteAll()
        {
            if (Tools.DesignMode)
            {
                return true;
            }

            bool ret = true;
            if (OnCanExecuteDeleteAll != null)
            {
                ret = OnCanExecuteDeleteAll();
            }

            return ret && ListViewModel.DataList.Count > 0;
        }
        private void DeleteAll(object obj)
        {
            // The user is asked first; a No answer leaves the list untouched and calls no handler.
            bool confirmation = MessageBoxService.ShowYesNo("Do you want to delete all data?") == DialogResults.Yes;
            if (!confirmation)
            {
                return;
            }
            // The host receives the live collection and performs the deletion itself.
            OnExecuteDeleteAll?.Invoke(DataList);
            // The list is cleared and then reloaded from the host, so what remains shows the
            // host's state after deletion, not a local removal.
            // The selection is reset to the first reloaded entry, or null when nothing came back.
            Refresh(null);
        }

        /// <summary>
        /// Stored in the inner list; every assignment raises OnSelectionChange, even when the value
        /// is unchanged or null.
        /// </summary>
        public IDataModel Selected
        {
            get
            {
                return this.ListViewModel.Selected;
            }
            set
            {
                ListViewModel.Selected = value;
                OnSelectionChange?.Invoke(this, value);
            }
        }

        /// <summary>
        /// Design mode always enables it; otherwise it needs the host's consent and a selected
        /// item. CanPut reuses this check.
        /// </summary>
        private bool CanDelete()
        {
            if (Tools.DesignMode)
            {
                return true;
            }

            bool ret = true;
            if (OnCanExecuteDelete != null)
            {
                ret = OnCanExecuteDelete();
            }

            return ret && Selected != null;
        }
        private void Delete(object obj)
        {
            // Only a DataModel instance is accepted, since its FilePath goes into the prompt; any
            // other IDataModel or null returns without asking.
            DataModel dataModel = obj as DataModel;
            if(dataModel == null)
            {
                return;
            }
            bool confirmation = MessageBoxService.ShowYesNo("Do you want to delete the selected data?\n[" + dataModel.FilePath + "]") == DialogResults.Yes;
            if (!confirmation)
            {
                return;
            }
            // The host is told about Selected rather than obj; the dispatcher passes Selected as
            // obj, so from the command bar both are the same.
            OnExecuteDelete?.Invoke(Selected);

            // Reloading with null selects the first remaining entry, or null when the list ends up
            // empty.
            Refresh(null);
        }

        /// <summary>
        /// Records the count before the host downloads into the live collection. Only when the
        /// count changed and the list is non-empty does it reload, passing the then-last entry as
        /// the object to select. Example: 3 entries become 5, so Refresh gets the fifth; 3 stay 3,
        /// so nothing reloads.
        /// </summary>
        private void Get(object obj)
        {
            int idx = DataList.Count;
            OnExecuteGet?.Invoke(DataList);
            if (0 < DataList.Count && idx != DataList.Count)
            {
                Refresh(DataList.Last());
            }
        }

        private void Put(object obj)
        {
            // The host receives obj only when it is an IDataModel; otherwise it receives null.
            OnExecutePut?.Invoke(obj as IDataModel);
        }

        internal void AutoGeneratingColumn(DataGridAutoGeneratingColumnEventArgs e)
        {
            // Column generation is handled by the inner list, which holds the Show, Header and
            // Width settings.
            ListViewModel.AutoGeneratingColumn(e);
        }

        /// <summary>
        /// Host veto combined with the Refresh visibility flag; like Import and Export, there is no
        /// design-mode shortcut.
        /// </summary>
        private bool CanRefresh()
        {
            bool ret = true;
            if (OnCanExecuteRefresh != null)
            {
                ret = OnCanExecuteRefresh();
            }
            return ret && VisibilityRefresh;
        }

        /// <summary>
        /// Design mode always enables it; otherwise host veto and VisibilityGet, which
        /// WireCommandBar sets to false by default.
        /// </summary>
        private bool CanGet()
        {
            if (Tools.DesignMode)
            {
                return true;
            }

            bool ret = true;
            if (OnCanExecuteGet != null)
            {
                ret = OnCanExecuteGet();
            }
            return ret && VisibilityGet;
        }
        /// <summary>
        /// Needs the host's Put consent, everything CanDelete requires (the OnCanExecuteDelete veto
        /// and a selection) and VisibilityPut. Example: an item is selected and both handlers
        /// return true, but VisibilityPut is still false by default, so the result is false.
        /// </summary>
        private bool CanPut()
        {
            if (Tools.DesignMode)
            {
                return true;
            }

            bool ret = true;
            if (OnCanExecutePut != null)
            {
                ret = OnCanExecutePut();
            }
            return ret && CanDelete() && VisibilityPut;
        }

        /// <summary>
        /// Only CommandBarControlViewModel entries are wired and others are ignored. With several
        /// command bars each gets subscribed, but the last one becomes CmdBarViewModel for the
        /// Visibility and Tip properties.
        /// </summary>
        internal void Wire(List<ViewModelControlBase> models)
        {
            foreach (ViewModelControlBase viewModel in models)
            {
                if (viewModel is CommandBarControlViewModel commandBarControlViewModel)
                {
                    WireCommandBar(commandBarControlViewModel);
                }
            }
        }

        /// <summary>
        /// Null until WireCommandBar runs; the Visibility and Tip properties and the
        /// visibility-based checks dereference it.
        /// </summary>
        private CommandBarControlViewModel CmdBarViewModel
        {
            get; set;
        }
        /// <summary>
        /// One handler per direction serves all seven commands and switches on the command in the
        /// event args. Defaults are written into the command bar on each wiring, with Get and Put
        /// hidden and the other five shown.
        /// </summary>
        private void WireCommandBar(CommandBarControlViewModel CommandBarControlViewModel)
        {
            CmdBarViewModel = CommandBarControlViewModel;

            CmdBarViewModel.CanExecuteRefresh += CommandBarControlViewModel_CanExecute;
            CmdBarViewModel.CanExecuteImport += CommandBarControlViewModel_CanExecute;
            CmdBarViewModel.CanExecuteExport += CommandBarControlViewModel_CanExecute;
            CmdBarViewModel.CanExecuteDelete += CommandBarControlViewModel_CanExecute;
            CmdBarViewModel.CanExecuteDeleteAll += CommandBarControlViewModel_CanExecute;
            CmdBarViewModel.CanExecuteGet += CommandBarControlViewModel_CanExecute;
            CmdBarViewModel.CanExecutePut += CommandBarControlViewModel_CanExecute;
            CmdBarViewModel.ExecuteRefresh += CommandBarControlViewModel_Execute;
            CmdBarViewModel.ExecuteImport += CommandBarControlViewModel_Execute;
            CmdBarViewModel.ExecuteExport += CommandBarControlViewModel_Execute;
            CmdBarViewModel.ExecuteDelete += CommandBarControlViewModel_Execute;
            CmdBarViewModel.ExecuteDeleteAll += CommandBarControlViewModel_Execute;
            CmdBarViewModel.ExecuteGet += CommandBarControlViewModel_Execute;
            CmdBarViewModel.ExecutePut += CommandBarControlViewModel_Execute;

            CmdBarViewModel.VisibilityRefresh = true;
            CmdBarViewModel.VisibilityImport = true;
            CmdBarViewModel.VisibilityExport = true;
            CmdBarViewModel.VisibilityDelete = true;
            CmdBarViewModel.VisibilityDeleteAll = true;
            CmdBarViewModel.VisibilityGet = false;
            CmdBarViewModel.VisibilityPut = false;

            CmdBarViewModel.TipRefresh = "Refresh";
            CmdBarViewModel.TipImport = "Import";
            CmdBarViewModel.TipExport = "Export";
            CmdBarViewModel.TipDelete = "Delete selected item";
            CmdBarViewModel.TipDeleteAll = "Delete all items";
            CmdBarViewModel.TipGet = "Download";
            CmdBarViewModel.TipPut = "Upload";
        }

        /// <summary>
        /// Maps each command to its Can* check; a command not listed leaves e.CanExecute as the
        /// command bar set it.
        /// </summary>
        internal void CommandBarControlViewModel_CanExecute(CommandBarCanExecuteEventArgs e)
        {
            switch (e.Command)
            {
                case CommandBarCommand.Refresh:
                    e.CanExecute = CanRefresh();
                    break;
                case CommandBarCommand.Import:
                    e.CanExecute = CanImport();
                    break;
                case CommandBarCommand.Export:
                    e.CanExecute = CanExport();
                    break;
                case CommandBarCommand.Delete:
                    e.CanExecute = CanDelete();
                    break;
                case CommandBarCommand.DeleteAll:
                    e.CanExecute = CanDeleteAll();
                    break;
                case CommandBarCommand.Get:
                    e.CanExecute = CanGet();
                    break;
                case CommandBarCommand.Put:
                    e.CanExecute = CanPut();
                    break;
            }
        }

        /// <summary>
        /// Runs the action without rechecking its Can* result, except Get, which goes through
        /// GetAndRefresh. Delete and Put receive the current selection; the others start from null.
        /// </summary>
        internal void CommandBarControlViewModel_Execute(CommandBarExecuteEventArgs e)
        {
            switch (e.Command)
            {
                case CommandBarCommand.Refresh:
                    Refresh(null);
                    break;
                case CommandBarCommand.Import:
                    Import(null);
                    break;
                case CommandBarCommand.Export:
                    Export(null);
                    break;
                case CommandBarCommand.Delete:
                    Delete(Selected);
                    break;
                case CommandBarCommand.DeleteAll:
                    DeleteAll(null);
                    break;
                case CommandBarCommand.Get:
                    GetAndRefresh(null);
                    break;
                case CommandBarCommand.Put:
                    Put(Selected);
                    break;
            }
        }

        /// <summary>
        /// Gets when CanGet allows, then refreshes when CanRefresh allows, each decided separately.
        /// Example from the command bar with obj null: 3 entries grow to 5, Get reloads and selects
        /// the entry that was fifth, then Refresh(null) reloads again and selects the first entry.
        /// </summary>
        internal void GetAndRefresh(object obj)
        {
            if (CanGet())
            {
                Get(obj);
            }
            if (CanRefresh())
            {
                Refresh(obj);
            }
        }

        protected override void SetData(object obj)
        {
        }

        /// <summary>
        /// These Visibility properties forward to the wired command bar and throw
        /// NullReferenceException before Wire has found one.
        /// </summary>
        public bool VisibilityRefresh
        {
            get { return CmdBarViewModel.VisibilityRefresh; }
            set { CmdBarViewModel.VisibilityRefresh = value; }
        }
        public bool VisibilityImport
        {
            get { return CmdBarViewModel.VisibilityImport; }
            set { CmdBarViewModel.VisibilityImport = value; }
        }
        public bool VisibilityExport
        {
            get { return CmdBarViewModel.VisibilityExport; }
            set { CmdBarViewModel.VisibilityExport = value; }
        }
        public bool VisibilityDelete
        {
            get { return CmdBarViewModel.VisibilityDelete; }
            set { CmdBarViewModel.VisibilityDelete = value; }
        }
        public bool VisibilityDeleteAll
        {
            get { return CmdBarViewModel.VisibilityDeleteAll; }
            set { CmdBarViewModel.VisibilityDeleteAll = value; }
        }
        public bool VisibilityGet
        {
            get { return CmdBarViewModel.VisibilityGet; }
            set { CmdBarViewModel.VisibilityGet = value; }
        }
        public bool VisibilityPut
        {
            get { return CmdBarViewModel.VisibilityPut; }
            set { CmdBarViewModel.VisibilityPut = value; }
        }

        /// <summary>
        /// Tooltip texts, also stored on the command bar and so also requiring Wire first.
        /// </summary>
        public string TipRefresh
        {
            get { return CmdBarViewModel.TipRefresh; }
            set { CmdBarViewModel.TipRefresh = value; }
        }
        public string TipImport
        {
            get { return CmdBarViewModel.TipImport; }
            set { CmdBarViewModel.TipImport = value; }
        }
        public string TipExport
        {
            get { return CmdBarViewModel.TipExport; }
            set { CmdBarViewModel.TipExport = value; }
        }
        public string TipDelete
        {
            get { return CmdBarViewModel.TipDelete; }
            set { CmdBarViewModel.TipDelete = value; }
        }
        public string TipDeleteAll
        {
            get { return CmdBarViewModel.TipDeleteAll; }
            set { CmdBarViewModel.TipDeleteAll = value; }
        }
        public string TipGet
        {
            get { return CmdBarViewModel.TipGet; }
            set { CmdBarViewModel.TipGet = value; }
        }
        public string TipPut
        {
            get { return CmdBarViewModel.TipPut; }
            set { CmdBarViewModel.TipPut = value; }
        }

        /// <summary>
        /// Selects obj when it is an IDataModel, without checking that it is in the list; otherwise
        /// the first entry. An empty list clears the selection, and every path raises
        /// OnSelectionChange through Selected.
        /// </summary>
        public void SetSelection(object obj)
        {
            if (ListViewModel.DataList.Count > 0)
            {
                if (obj is IDataModel dataModel)
                {
                    Selected = dataModel;
                }
                else
                {
                    Selected = ListViewModel.DataList[0];
                }
            }
            else
            {
                Selected = null;
            }
        }
        /// <summary>
        /// The Show, Header and Width groups forward column visibility, header text and width to
        /// the inner list; no change notification is raised for them here.
        /// </summary>
        public bool ShowName
        {
            get { return ListViewModel.ShowName; }
            set { ListViewModel.ShowName = value; }
        }
        public bool ShowFilePath
        {
            get { return ListViewModel.ShowFilePath; }
            set { ListViewModel.ShowFilePath = value; }
        }
        public bool ShowDate
        {
            get { return ListViewModel.ShowDate; }
            set { ListViewModel.ShowDate = value; }
        }
        public bool ShowAdditionalAttribute_01
        {
            get { return ListViewModel.ShowAdditionalAttribute_01; }
            set { ListViewModel.ShowAdditionalAttribute_01 = value; }
        }
        public bool ShowAdditionalAttribute_02
        {
            get { return ListViewModel.ShowAdditionalAttribute_02; }
            set { ListViewModel.ShowAdditionalAttribute_02 = value; }
        }
        public bool ShowAdditionalAttribute_03
        {
            get { return ListViewModel.ShowAdditionalAttribute_03; }
            set { ListViewModel.ShowAdditionalAttribute_03 = value; }
        }
        public bool ShowAdditionalAttribute_04
        {
            get { return ListViewModel.ShowAdditionalAttribute_04; }
            set { ListViewModel.ShowAdditionalAttribute_04 = value; }
        }
        public bool ShowAdditionalAttribute_05
        {
            get { return ListViewModel.ShowAdditionalAttribute_05; }
            set { ListViewModel.ShowAdditionalAttribute_05 = value; }
        }
        public bool ShowAdditionalAttribute_06
        {
            get { return ListViewModel.ShowAdditionalAttribute_06; }
            set { ListViewModel.ShowAdditionalAttribute_06 = value; }
        }
        public bool ShowAdditionalAttribute_07
        {
            get { return ListViewModel.ShowAdditionalAttribute_07; }
            set { ListViewModel.ShowAdditionalAttribute_07 = value; }
        }
        public bool ShowAdditionalAttribute_08
        {
            get { return ListViewModel.ShowAdditionalAttribute_08; }
            set { ListViewModel.ShowAdditionalAttribute_08 = value; }
        }
        public bool ShowAdditionalAttribute_09
        {
            get { return ListViewModel.ShowAdditionalAttribute_09; }
            set { ListViewModel.ShowAdditionalAttribute_09 = value; }
        }
        public bool ShowAdditionalAttribute_10
        {
            get { return ListViewModel.ShowAdditionalAttribute_10; }
            set { ListViewModel.ShowAdditionalAttribute_10 = value; }
        }
        public string HeaderName
        {
            get { return ListViewModel.HeaderName; }
            set { ListViewModel.HeaderName = value; }
        }
        public string HeaderFilePath
        {
            get { return ListViewModel.HeaderFilePath; }
            set { ListViewModel.HeaderFilePath = value; }
        }
        public string HeaderDate
        {
            get { return ListViewModel.HeaderDate; }
            set { ListViewModel.HeaderDate = value; }
        }
        public string HeaderAdditionalAttribute_01
        {
            get { return ListViewModel.HeaderAdditionalAttribute_01; }
            set { ListViewModel.HeaderAdditionalAttribute_01 = value; }
        }
        public string HeaderAdditionalAttribute_02
        {
            get { return ListViewModel.HeaderAdditionalAttribute_02; }
            set { ListViewModel.HeaderAdditionalAttribute_02 = value; }
        }
        public string HeaderAdditionalAttribute_03
        {
            get { return ListViewModel.HeaderAdditionalAttribute_03; }
            set { ListViewModel.HeaderAdditionalAttribute_03 = value; }
        }
        public string HeaderAdditionalAttribute_04
        {
            get { return ListViewModel.HeaderAdditionalAttribute_04; }
            set { ListViewModel.HeaderAdditionalAttribute_04 = value; }
        }
        public string HeaderAdditionalAttribute_05
        {
            get { return ListViewModel.HeaderAdditionalAttribute_05; }
            set { ListViewModel.HeaderAdditionalAttribute_05 = value; }
        }
        public string HeaderAdditionalAttribute_06
        {
            get { return ListViewModel.HeaderAdditionalAttribute_06; }
            set { ListViewModel.HeaderAdditionalAttribute_06 = value; }
        }
        public string HeaderAdditionalAttribute_07
        {
            get { return ListViewModel.HeaderAdditionalAttribute_07; }
            set { ListViewModel.HeaderAdditionalAttribute_07 = value; }
        }
        public string HeaderAdditionalAttribute_08
        {
            get { return ListViewModel.HeaderAdditionalAttribute_08; }
            set { ListViewModel.HeaderAdditionalAttribute_08 = value; }
        }
        public string HeaderAdditionalAttribute_09
        {
            get { return ListViewModel.HeaderAdditionalAttribute_09; }
            set { ListViewModel.HeaderAdditionalAttribute_09 = value; }
        }
        public string HeaderAdditionalAttribute_10
        {
            get { return ListViewModel.HeaderAdditionalAttribute_10; }
            set { ListViewModel.HeaderAdditionalAttribute_10 = value; }
        }
        public DataGridLength WidthName
        {
            get { return ListViewModel.WidthName; }
            set { ListViewModel.WidthName = value; }
        }
        public DataGridLength WidthFilePath
        {
            get { return ListViewModel.WidthFilePath; }
            set { ListViewModel.WidthFilePath = value; }
        }
        public DataGridLength WidthDate
        {
            get { return ListViewModel.WidthDate; }
            set { ListViewModel.WidthDate = value; }
        }
        public DataGridLength WidthAdditionalAttribute_01
        {
            get { return ListViewModel.WidthAdditionalAttribute_01; }
            set { ListViewModel.WidthAdditionalAttribute_01 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_02
        {
            get { return ListViewModel.WidthAdditionalAttribute_02; }
            set { ListViewModel.WidthAdditionalAttribute_02 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_03
        {
            get { return ListViewModel.WidthAdditionalAttribute_03; }
            set { ListViewModel.WidthAdditionalAttribute_03 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_04
        {
            get { return ListViewModel.WidthAdditionalAttribute_04; }
            set { ListViewModel.WidthAdditionalAttribute_04 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_05
        {
            get { return ListViewModel.WidthAdditionalAttribute_05; }
            set { ListViewModel.WidthAdditionalAttribute_05 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_06
        {
            get { return ListViewModel.WidthAdditionalAttribute_06; }
            set { ListViewModel.WidthAdditionalAttribute_06 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_07
        {
            get { return ListViewModel.WidthAdditionalAttribute_07; }
            set { ListViewModel.WidthAdditionalAttribute_07 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_08
        {
            get { return ListViewModel.WidthAdditionalAttribute_08; }
            set { ListViewModel.WidthAdditionalAttribute_08 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_09
        {
            get { return ListViewModel.WidthAdditionalAttribute_09; }
            set { ListViewModel.WidthAdditionalAttribute_09 = value; }
        }
        public DataGridLength WidthAdditionalAttribute_10
        {
            get { return ListViewModel.WidthAdditionalAttribute_10; }
            set { ListViewModel.WidthAdditionalAttribute_10 = value; }
        }

        /// <summary>
        /// Unlike the forwarded properties, this value is stored here and announces its change
        /// through the base class notification.
        /// </summary>
        public bool VisibilityCommandBar
        {
            get { return cmdBarVisibility; }
            set
            {
                cmdBarVisibility = value;
                NotifyChangedThis(nameof(VisibilityCommandBar));
            }
        }
    }
}
