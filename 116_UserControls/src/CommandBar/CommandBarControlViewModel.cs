/*
 * Wraps a ViewModelCommandBar model and republishes it as a control view model. The constructor
 * builds the model with all seven buttons visible and default tooltips, subscribes to its fourteen
 * can-execute and execute events, and then installs it as ViewModel. Each handler re-raises the
 * event on this class's public event of the same name, so consumers subscribe here rather than on
 * the model. Visibility and tip properties read and write the model directly, which is how
 * CommandBarControl's Loaded handler applies its nullable overrides. Refresh can also be started
 * through RelayCommandRefresh, which runs the model's own refresh relay command.
 */
using System;

using UserControls.BaseIf;
using UserControls.CommandBarIf;
using UserControls.BaseView;

namespace UserControls.CommandBar
{
    public sealed class CommandBarControlViewModel : ViewModelControlBase
    {
        /// <summary>
        /// The single model instance behind every property and event; readonly, so it is only
        /// assigned in the constructor.
        /// </summary>
        private readonly ViewModelCommandBar ViewModelCommandBar;
        protected override string ViewModelMediatorId => "CommandBarControlViewModel";
        /// <summary>
        /// Set once in the constructor; executing it calls ExecRefresh and ignores the command
        /// parameter.
        /// </summary>
        public ViewModelRelayCommand RelayCommandRefresh { get; private set; }
        /// <summary>
        /// Can-execute events receive the args object created by the model, so a subscriber answers
        /// by setting its CanExecute flag.
        /// </summary>
        public event CommandBarCanExecuteEvent CanExecuteRefresh;
        public event CommandBarCanExecuteEvent CanExecuteImport;
        public event CommandBarCanExecuteEvent CanExecuteExport;
        public event CommandBarCanExecuteEvent CanExecuteDelete;
        public event CommandBarCanExecuteEvent CanExecuteDeleteAll;
        public event CommandBarCanExecuteEvent CanExecuteGet;
        public event CommandBarCanExecuteEvent CanExecutePut;
        /// <summary>
        /// Execute events carry the command being run; with no subscriber the forwarded call simply
        /// does nothing.
        /// </summary>
        public event CommandBarExecuteEvent ExecuteRefresh;
        public event CommandBarExecuteEvent ExecuteImport;
        public event CommandBarExecuteEvent ExecuteExport;
        public event CommandBarExecuteEvent ExecuteDelete;
        public event CommandBarExecuteEvent ExecuteDeleteAll;
        public event CommandBarExecuteEvent ExecuteGet;
        public event CommandBarExecuteEvent ExecutePut;
        public CommandBarControlViewModel()
        {
            var designmode = Tools.DesignMode;
            // Every button starts visible with a default tooltip; callers change these later
            // through the pass-through properties below.
            this.ViewModelCommandBar = new ViewModelCommandBar
            {
                VisibilityRefresh = true,
                VisibilityImport = true,
                VisibilityExport = true,
                VisibilityDelete = true,
                VisibilityDeleteAll = true,
                VisibilityGet = true,
                VisibilityPut = true,
                TipRefresh = "Refresh",
                TipImport = "Import",
                TipExport = "Export",
                TipDelete = "Delete selected item",
                TipDeleteAll = "Delete all items",
                TipGet = "Download",
                TipPut = "Upload"
            };
            // Each model event is routed to a forwarding handler, which is the only link between
            // the model's events and this class's public events.
            this.ViewModelCommandBar.CanExecuteRefresh += this.CommandBarModel_CanExecuteRefresh;
            this.ViewModelCommandBar.CanExecuteImport += this.CommandBarModel_CanExecuteImport;
            this.ViewModelCommandBar.CanExecuteExport += this.CommandBarModel_CanExecuteExport;
            this.ViewModelCommandBar.CanExecuteDelete += this.CommandBarModel_CanExecuteDelete;
            this.ViewModelCommandBar.CanExecuteDeleteAll += this.CommandBarModel_CanExecuteDeleteAll;
            this.ViewModelCommandBar.CanExecuteGet += this.CommandBarModel_CanExecuteGet;
            this.ViewModelCommandBar.CanExecutePut += this.CommandBarModel_CanExecutePut;

            this.ViewModelCommandBar.ExecuteRefresh += this.CommandBarModel_ExecuteRefresh;
            this.ViewModelCommandBar.ExecuteImport += this.CommandBarModel_ExecuteImport;
            this.ViewModelCommandBar.ExecuteExport += this.CommandBarModel_ExecuteExport;
            this.ViewModelCommandBar.ExecuteDelete += this.CommandBarModel_ExecuteDelete;
            this.ViewModelCommandBar.ExecuteDeleteAll += this.CommandBarModel_ExecuteDeleteAll;
            this.ViewModelCommandBar.ExecuteGet += this.CommandBarModel_ExecuteGet;
            this.ViewModelCommandBar.ExecutePut += this.CommandBarModel_ExecutePut;

            // Installed as ViewModel only after defaults and all event subscriptions are in place.
            this.ViewModel = this.ViewModelCommandBar;

            this.RelayCommandRefresh = new ViewModelRelayCommand((o) => this.ExecRefresh());
        }
        /// <summary>
        /// No work is done on load or unload; the model keeps its state across both.
        /// </summary>
        protected override void Loaded()
        {
        }
        protected override void UnLoaded()
        {
        }
        /// <summary>
        /// The visibility properties keep no state of their own, so a value written here is the
        /// model's value and is read back from it.
        /// </summary>
        public bool VisibilityRefresh
        {
            get => this.ViewModelCommandBar.VisibilityRefresh;
            set => this.ViewModelCommandBar.VisibilityRefresh = value;
        }
        public bool VisibilityImport
        {
            get => this.ViewModelCommandBar.VisibilityImport;
            set => this.ViewModelCommandBar.VisibilityImport = value;
        }
        public bool VisibilityExport
        {
            get => this.ViewModelCommandBar.VisibilityExport;
            set => this.ViewModelCommandBar.VisibilityExport = value;
        }
        public bool VisibilityDelete
        {
            get => this.ViewModelCommandBar.VisibilityDelete;
            set => this.ViewModelCommandBar.VisibilityDelete = value;
        }
        public bool VisibilityDeleteAll
        {
            get => this.ViewModelCommandBar.VisibilityDeleteAll;
            set => this.ViewModelCommandBar.VisibilityDeleteAll = value;
        }
        public bool VisibilityGet
        {
            get => this.ViewModelCommandBar.VisibilityGet;
            set => this.ViewModelCommandBar.VisibilityGet = value;
        }
        public bool VisibilityPut
        {
            get => this.ViewModelCommandBar.VisibilityPut;
            set => this.ViewModelCommandBar.VisibilityPut = value;
        }
        /// <summary>
        /// Tooltip texts pass straight through to the model, replacing the defaults set in the
        /// constructor.
        /// </summary>
        public string TipRefresh
        {
            get => this.ViewModelCommandBar.TipRefresh;
            set => this.ViewModelCommandBar.TipRefresh = value;
        }
        public string TipImport
        {
            get => this.ViewModelCommandBar.TipImport;
            set => this.ViewModelCommandBar.TipImport = value;
        }
        public string TipExport
        {
            get => this.ViewModelCommandBar.TipExport;
            set => this.ViewModelCommandBar.TipExport = value;
        }
        public string TipDelete
        {
            get => this.ViewModelCommandBar.TipDelete;
            set => this.ViewModelCommandBar.TipDelete = value;
        }
        public string TipDeleteAll
        {
            get => this.ViewModelCommandBar.TipDeleteAll;
            set => this.ViewModelCommandBar.TipDeleteAll = value;
        }
        public string TipGet
        {
            get => this.ViewModelCommandBar.TipGet;
            set => this.ViewModelCommandBar.TipGet = value;
        }
        public string TipPut
        {
            get => this.ViewModelCommandBar.TipPut;
            set => this.ViewModelCommandBar.TipPut = value;
        }
        /// <summary>
        /// Execute forwarders use a null-conditional invoke, so an event raised by the model with
        /// no subscriber here is dropped.
        /// </summary>
        internal void CommandBarModel_ExecutePut(CommandBarExecuteEventArgs e) => this.ExecutePut?.Invoke(e);
        internal void CommandBarModel_ExecuteGet(CommandBarExecuteEventArgs e) => this.ExecuteGet?.Invoke(e);
        internal void CommandBarModel_ExecuteDeleteAll(CommandBarExecuteEventArgs e) => this.ExecuteDeleteAll?.Invoke(e);
        internal void CommandBarModel_ExecuteDelete(CommandBarExecuteEventArgs e) => this.ExecuteDelete?.Invoke(e);
        internal void CommandBarModel_ExecuteExport(CommandBarExecuteEventArgs e) => this.ExecuteExport?.Invoke(e);
        internal void CommandBarModel_ExecuteImport(CommandBarExecuteEventArgs e) => this.ExecuteImport?.Invoke(e);
        internal void CommandBarModel_ExecuteRefresh(CommandBarExecuteEventArgs e) => this.ExecuteRefresh?.Invoke(e);
        /// <summary>
        /// Can-execute forwarders pass on the same args object, so CanExecute values written by
        /// subscribers reach whoever raised the event on the model.
        /// </summary>
        internal void CommandBarModel_CanExecutePut(CommandBarCanExecuteEventArgs e) => this.CanExecutePut?.Invoke(e);
        internal void CommandBarModel_CanExecuteGet(CommandBarCanExecuteEventArgs e) => this.CanExecuteGet?.Invoke(e);
        internal void CommandBarModel_CanExecuteDeleteAll(CommandBarCanExecuteEventArgs e) => this.CanExecuteDeleteAll?.Invoke(e);
        internal void CommandBarModel_CanExecuteDelete(CommandBarCanExecuteEventArgs e) => this.CanExecuteDelete?.Invoke(e);
        internal void CommandBarModel_CanExecuteExport(CommandBarCanExecuteEventArgs e) => this.CanExecuteExport?.Invoke(e);
        internal void CommandBarModel_CanExecuteImport(CommandBarCanExecuteEventArgs e) => this.CanExecuteImport?.Invoke(e);
        internal void CommandBarModel_CanExecuteRefresh(CommandBarCanExecuteEventArgs e) => this.CanExecuteRefresh?.Invoke(e);
        /// <summary>
        /// Delegates to the model's refresh relay command with a null parameter, so the refresh
        /// runs through the model rather than raising ExecuteRefresh here directly.
        /// </summary>
        internal void ExecRefresh()
        {
            this.ViewModelCommandBar.RelayCommandRefresh.Execute(null);
        }

        /// <summary>
        /// This view model accepts no data; any SetData call throws NotSupportedException.
        /// </summary>
        protected override void SetData(object obj)
        {
            throw new NotSupportedException();
        }
    }
}
