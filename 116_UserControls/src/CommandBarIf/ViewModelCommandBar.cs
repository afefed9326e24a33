/*
 * Exposes a bar of seven commands (refresh, import, export, delete, delete all, get and put) as
 * bindable relay commands, each with its own visibility flag and tooltip string. The constructor
 * wires each relay command to two methods: a Can… method that answers whether the command may run,
 * and an action method that runs it. Neither method decides anything itself. Each hands a
 * CommandBarCommand value and the matching public event to CommandBarRaise, so the outcome rests
 * with whatever handlers are subscribed to that event. Every property setter stores its value and
 * then calls NotifyChangedThis.
 */
using UserControls.BaseIf;
using UserControls.CommandBar;

namespace UserControls.CommandBarIf
{
    /// <summary>
    /// Every visibility flag starts false and every tip starts null, because the class never
    /// initialises those fields; they keep the defaults until set from outside.
    /// </summary>
    internal class ViewModelCommandBar : ViewModelBase, IViewModelCommandBar
    {
        /// <summary>
        /// Define relay command properties
        /// </summary>
        private ViewModelRelayCommand relayCommandRefresh;

        /// <summary>
        /// Backing fields for the other six commands. The constructor fills each one, and the
        /// public setter of its property can swap it later.
        /// </summary>
        private ViewModelRelayCommand relayCommandImport;

        private ViewModelRelayCommand relayCommandExport;

        private ViewModelRelayCommand relayCommandDelete;

        private ViewModelRelayCommand relayCommandDeleteAll;

        private ViewModelRelayCommand relayCommandGet;

        private ViewModelRelayCommand relayCommandPut;

        /// <summary>
        /// Gets or sets the relay command refresh.
        /// </summary>
        /// <value>
        /// The <see cref="RelayCommandRefresh"/>
        /// </value>
        public ViewModelRelayCommand RelayCommandRefresh
        {
            get
            {
                return this.relayCommandRefresh;
            }

            // Replacing the command through this public setter drops the wiring to Refresh and
            // CanRefresh made in the constructor, so a replacement must bring its own delegates.
            set
            {
                this.relayCommandRefresh = value;
                // The value is stored before the notification, so a listener that reads
                // RelayCommandRefresh during the notification already sees the new command.
                this.NotifyChangedThis();
            }
        }
        /// <summary>
        /// Gets or sets the relay command import.
        /// </summary>
        /// <value>
        /// The <see cref="RelayCommandImport"/>
        /// </value>
        public ViewModelRelayCommand RelayCommandImport
        {
            get
            {
                return this.relayCommandImport;
            }

            set
            {
                this.relayCommandImport = value;
                this.NotifyChangedThis();
            }
        }

        /// <summary>
        /// Gets or sets the relay command export.
        /// </summary>
        /// <value>
        /// The <see cref="RelayCommandExport"/>
        /// </value>
        public ViewModelRelayCommand RelayCommandExport
        {
            get
            {
                return this.relayCommandExport;
            }

            set
            {
                this.relayCommandExport = value;
                this.NotifyChangedThis();
            }
        }
        /// <summary>
        /// Gets or sets the relay command delete.
        /// </summary>
        /// <value>
        /// The <see cref="RelayCommandDelete"/>
        /// </value>
        public ViewModelRelayCommand RelayCommandDelete
        {
            get
            {
                return this.relayCommandDelete;
            }

            set
            {
                this.relayCommandDelete = value;
                this.NotifyChangedThis();
            }
        }
        /// <summary>
        /// Gets or sets the delete all relay command.
        /// </summary>
        /// <value>
        /// The <see cref="RelayCommandDeleteAll"/>
        /// </value>
        public ViewModelRelayCommand RelayCommandDeleteAll
        {
            get
            {
                return this.relayCommandDeleteAll;
            }

            set
            {
                this.relayCommandDeleteAll = value;
                this.NotifyChangedThis();
            }
        }

        /// <summary>
        /// Gets or sets the get relay command.
        /// </summary>
        /// <value>
        /// The <see cref="RelayCommandGet"/>
        /// </value>
        public ViewModelRelayCommand RelayCommandGet
        {
            get
            {
                return this.relayCommandGet;
            }

            set
            {
                this.relayCommandGet = value;
                this.NotifyChangedThis();
            }
        }

        /// <summary>
        /// Gets or sets the put relay command.
        /// </summary>
        /// <value>
        /// The <see cref="RelayCommandPut"/>
        /// </value>
        public ViewModelRelayCommand RelayCommandPut
        {
            get
            {
                return this.relayCommandPut;
            }

            set
            {
                this.relayCommandPut = value;
                this.NotifyChangedThis();
            }
        }

        /// <summary>
        /// Initializes a new instance of the ViewModelCommandBar class.
        /// </summary>
        public ViewModelCommandBar()
        {
            // Every lambda ignores the command parameter o. The lambdas capture this rather than
            // the events, so each event is read only when the lambda runs, and handlers subscribed
            // after construction still take part. Assigning through the properties instead of the
            // fields also raises one change notification per command during construction.
            this.RelayCommandRefresh = new ViewModelRelayCommand(o => this.Refresh(),
                                                                 o => this.CanRefresh());
            this.RelayCommandImport = new ViewModelRelayCommand(o => this.Import(),
                                                                o => this.CanImport());
            this.RelayCommandExport = new ViewModelRelayCommand(o => this.Export(),
                                                                o => this.CanExport());
            this.RelayCommandDelete = new ViewModelRelayCommand(o => this.Delete(),
                                                                o => this.CanDelete());
            this.RelayCommandDeleteAll = new ViewModelRelayCommand(o => this.DeleteAll(),
                                                                   o => this.CanDeleteAll());
            this.RelayCommandGet = new ViewModelRelayCommand(o => this.Get(),
                                                             o => this.CanGet());
            this.RelayCommandPut = new ViewModelRelayCommand(o => this.Put(),
                                                             o => this.CanPut());
        }

        /// <summary>
        /// Reads the CanExecuteRefresh delegate at call time and passes it with the Refresh
        /// identifier to CommandBarRaise. With no subscriber the delegate passed is null, and
        /// RaiseCanExecute alone decides what that yields.
        /// </summary>
        public bool CanRefresh()
        {
            return CommandBarRaise.RaiseCanExecute(CommandBarCommand.Refresh, this.CanExecuteRefresh);
        }

        /// <summary>
        /// Same pattern as CanRefresh. Each identifier must stay paired with its own event, or
        /// handlers would be asked about the wrong command.
        /// </summary>
        public bool CanImport()
        {
            return CommandBarRaise.RaiseCanExecute(CommandBarCommand.Import, this.CanExecuteImport);
        }

        public bool CanExport()
        {
            return CommandBarRaise.RaiseCanExecute(CommandBarCommand.Export, this.CanExecuteExport);
        }

        public bool CanDelete()
        {
            return CommandBarRaise.RaiseCanExecute(CommandBarCommand.Delete, this.CanExecuteDelete);
        }

        public bool CanDeleteAll()
        {
            // DeleteAll has its own identifier and event, separate from Delete, so a handler on
            // CanExecuteDelete is never asked about DeleteAll.
            return CommandBarRaise.RaiseCanExecute(CommandBarCommand.DeleteAll, this.CanExecuteDeleteAll);
        }

        public bool CanGet()
        {
            return CommandBarRaise.RaiseCanExecute(CommandBarCommand.Get, this.CanExecuteGet);
        }

        public bool CanPut()
        {
            return CommandBarRaise.RaiseCanExecute(CommandBarCommand.Put, this.CanExecutePut);
        }

        /// <summary>
        /// Passes the Refresh identifier and the ExecuteRefresh delegate to
        /// CommandBarRaise.RaiseExecute. The method performs no action of its own, so what the
        /// command does depends entirely on RaiseExecute and the subscribed handlers.
        /// </summary>
        public void Refresh()
        {
            CommandBarRaise.RaiseExecute(CommandBarCommand.Refresh, this.ExecuteRefresh);
        }

        public void Import()
        {
            CommandBarRaise.RaiseExecute(CommandBarCommand.Import, this.ExecuteImport);
        }

        public void Export()
        {
            CommandBarRaise.RaiseExecute(CommandBarCommand.Export, this.ExecuteExport);
        }

        public void Delete()
        {
            CommandBarRaise.RaiseExecute(CommandBarCommand.Delete, this.ExecuteDelete);
        }

        public void DeleteAll()
        {
            // Uses the DeleteAll identifier and ExecuteDeleteAll, never the Delete pair, so the
            // two delete actions reach different handlers.
            CommandBarRaise.RaiseExecute(CommandBarCommand.DeleteAll, this.ExecuteDeleteAll);
        }

        public void Get()
        {
            CommandBarRaise.RaiseExecute(CommandBarCommand.Get, this.ExecuteGet);
        }

        public void Put()
        {
            CommandBarRaise.RaiseExecute(CommandBarCommand.Put, this.ExecutePut);
        }

        /// <summary>
        /// Only state for binding. CanRefresh never reads this flag, so a hidden refresh command
        /// still reports whatever its handlers answer.
        /// </summary>
        private bool visibilityRefresh;
        public bool VisibilityRefresh
        {
            get
            {
                return this.visibilityRefresh;
            }
            set
            {
                this.visibilityRefresh = value;
                this.NotifyChangedThis();
            }
        }

        private bool visibilityImport;
        public bool VisibilityImport
        {
            get
            {
                return this.visibilityImport;
            }
            set
            {
                this.visibilityImport = value;
                this.NotifyChangedThis();
            }
        }

        private bool visibilityExport;
        public bool VisibilityExport
        {
            get
            {
                return this.visibilityExport;
            }
            set
            {
                this.visibilityExport = value;
                this.NotifyChangedThis();
            }
        }

        private bool visibilityDelete;
        public bool VisibilityDelete
        {
            get
            {
                return this.visibilityDelete;
            }
            set
            {
                this.visibilityDelete = value;
                this.NotifyChangedThis();
            }
        }

        private bool visibilityDeleteAll;
        public bool VisibilityDeleteAll
        {
            get
            {
                return this.visibilityDeleteAll;
            }
            set
            {
                this.visibilityDeleteAll = value;
                this.NotifyChangedThis();
            }
        }

        private bool visibilityGet;
        public bool VisibilityGet
        {
            get
            {
                return this.visibilityGet;
            }
            set
            {
                this.visibilityGet = value;
                this.NotifyChangedThis();
            }
        }

        private bool visibilityPut;
        public bool VisibilityPut
        {
            get
            {
                return this.visibilityPut;
            }
            set
            {
                this.visibilityPut = value;
                this.NotifyChangedThis();
            }
        }
        /// <summary>
        /// Tooltip text for the refresh command, null until assigned. Nothing in this class reads
        /// it.
        /// </summary>
        private string tipRefresh;
        public string TipRefresh
        {
            get
            {
                return this.tipRefresh;
            }
            set
            {
                this.tipRefresh = value;
                this.NotifyChangedThis();
            }
        }

        private string tipImport;
        public string TipImport
        {
            get
            {
                return this.tipImport;
            }
            set
            {
                this.tipImport = value;
                this.NotifyChangedThis();
            }
        }

        private string tipExport;
        public string TipExport
        {
            get
            {
                return this.tipExport;
            }
            set
            {
                this.tipExport = value;
                this.NotifyChangedThis();
            }
        }

        private string tipDelete;
        public string TipDelete
        {
            get
            {
                return this.tipDelete;
            }
            set
            {
                this.tipDelete = value;
                this.NotifyChangedThis();
            }
        }

        private string tipDeleteAll;
        public string TipDeleteAll
        {
            get
            {
                return this.tipDeleteAll;
            }
            set
            {
                this.tipDeleteAll = value;
                this.NotifyChangedThis();
            }
        }

        private string tipGet;
        public string TipGet
        {
            get
            {
                return this.tipGet;
            }
            set
            {
                this.tipGet = value;
                this.NotifyChangedThis();
            }
        }

        private string tipPut;
        public string TipPut
        {
            get
            {
                return this.tipPut;
            }
            set
            {
                this.tipPut = value;
                this.NotifyChangedThis();
            }
        }

        /// <summary>
        /// Query events, one per command. Each Can… method reads its event and hands it to
        /// RaiseCanExecute, so code outside this class decides whether a command is enabled by
        /// subscribing here.
        /// </summary>
        public event CommandBarCanExecuteEvent CanExecuteRefresh;
        public event CommandBarCanExecuteEvent CanExecuteImport;
        public event CommandBarCanExecuteEvent CanExecuteExport;
        public event CommandBarCanExecuteEvent CanExecuteDelete;
        public event CommandBarCanExecuteEvent CanExecuteDeleteAll;
        public event CommandBarCanExecuteEvent CanExecuteGet;
        public event CommandBarCanExecuteEvent CanExecutePut;

        /// <summary>
        /// Action events, one per command. The matching action method hands each one to
        /// RaiseExecute when its relay command runs.
        /// </summary>
        public event CommandBarExecuteEvent ExecuteRefresh;
        public event CommandBarExecuteEvent ExecuteImport;
        public event CommandBarExecuteEvent ExecuteExport;
        public event CommandBarExecuteEvent ExecuteDelete;
        public event CommandBarExecuteEvent ExecuteDeleteAll;
        public event CommandBarExecuteEvent ExecuteGet;
        public event CommandBarExecuteEvent ExecutePut;
    }
}
