using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_2.Adapter.Home.Start;
using CyteTix.Core;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Events;

namespace CyteTix.Views.StartView
{
	/// <summary>
	/// start page
	/// </summary>
	public class StartViewModel : ViewModelBase
    {
        #region Fields

        /// <summary>
        /// The _container
        /// </summary>
        private readonly IHoneycombContainer _container;

        private readonly IHostApplication _hostApplication;

        private readonly ITelemetryClient _telemetryClient;

        #endregion Fields

        #region Properties

        /// <summary>
        /// Gets the welcome message.
        /// </summary>
        /// <value>
        /// The welcome message.
        /// </value>
        public string WelcomeMessage { get; private set; }

        /// <summary>
        /// Gets or sets the start page elements.
        /// </summary>
        /// <value>
        /// The start page elements.
        /// </value>
        public ObservableCollection<IHomeElementStartContent> StartPageElements
        {
            get { return Get<ObservableCollection<IHomeElementStartContent>>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Gets or sets the blank routine command.
        /// </summary>
        /// <value>
        /// The blank routine command.
        /// </value>
        public RelayCommand BlankRoutineCommand { get; set; }

        /// <summary>
        /// Gets or sets the open routine command.
        /// </summary>
        /// <value>
        /// The open routine command.
        /// </value>
        public RelayCommand OpenRoutineCommand { get; set; }

        public bool CanCreateRoutine
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }
        #endregion Properties

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="StartViewModel" /> class.
        /// </summary>
        public StartViewModel()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="StartViewModel" /> class.
        /// </summary>
        /// <param name="i_Container">The i_ container.</param>
        /// <param name="i_HostApplication">The i_ host service.</param>
        public StartViewModel(IHoneycombContainer i_Container, IHostApplication i_HostApplication, ITelemetryClient i_TelemetryClient)
        {
            _container = i_Container;
            _hostApplication = i_HostApplication;
            _telemetryClient = i_TelemetryClient;


            // The welcome text names the host only when it exposes IHostApplicationInfo; otherwise
            // the generic text is used.
            var creationService = _hostApplication as IHostApplicationInfo;
            if (creationService != null)
            {
                WelcomeMessage = string.Format(Properties.Resources.StartViewModel_StartViewModel_Welcome_to__0_, creationService.FullName);
            }
            else
            {
                WelcomeMessage = Properties.Resources.StartViewModel_StartViewModel_Welcome;
            }

            // Initialize Blank Routine Command
            BlankRoutineCommand = new RelayCommand(OnBlankRoutine, CanExecuteBlankRoutine);
            // The host's CanShow flags decide whether each command can run; the buttons only
            // refresh when the host raises its events.
            OpenRoutineCommand = new RelayCommand(OnOpenRoutine, CanExecuteOpenRoutine);


            // Both subscriptions are optional and depend on which event interfaces the host
            // implements; no code here removes them.
            var canCreateRoutineEvent = i_HostApplication as IHostApplicationEventCanCreateRoutine;
            if (canCreateRoutineEvent != null)
            {
                canCreateRoutineEvent.OnHostApplicationEventCanCreateRoutine += HostCanCreateRoutineEvent_OnHostApplicationEventCanCreateRoutine;
            }

            var canOpenRoutineEvent = i_HostApplication as IHostApplicationEventCanOpenRoutine;
            if (canOpenRoutineEvent != null)
            {
                canOpenRoutineEvent.OnHostApplicationEventCanOpenRoutine += HostCanOpenRoutineEvent_OnHostApplicationEventCanOpenRoutine;
            }

            // CanCreateRoutine defaults to true and becomes false only when the host reports
            // operator mode.
            CanCreateRoutine = true;

            var hostApplicationIsOperatorMode = _hostApplication as IHostApplicationIsOperatorMode;
            if (hostApplicationIsOperatorMode != null)
            {
                if (hostApplicationIsOperatorMode.HostApplicationIsOperatorMode)
                {
                    CanCreateRoutine = false;
                }
            }
        }

        private void HostCanOpenRoutineEvent_OnHostApplicationEventCanOpenRoutine(IHostApplication i_Sender, bool i_CanOpen)
        {
            // The flag the event carries is not used; CanExecuteOpenRoutine asks the host again
            // when the command is re-queried.
            OpenRoutineCommand.RaiseCanExecuteChanged();
        }

        private void HostCanCreateRoutineEvent_OnHostApplicationEventCanCreateRoutine(IHostApplication i_Sender, bool i_CanExecute)
        {
            BlankRoutineCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Called when [open routine].
        /// </summary>
        private void OnOpenRoutine()
        {
            var host = _hostApplication as IHostApplicationShowOpenRoutineDialog;
            if (host != null)
            {
                // A default CancellationToken can never be cancelled, so the dialog cannot be
                // cancelled from here.
                var token = new CancellationToken();
                // Telemetry is recorded only when the host can actually show the dialog.
                _telemetryClient.TrackEvent("OpenDialogTileEvent");
                host.ShowOpenRoutineDialog(token);
            }
        }

        /// <summary>
        /// Determines whether this instance [can execute open routine].
        /// </summary>
        /// <returns>
        ///   <c>true</c> if this instance can execute open routine; otherwise, <c>false</c>.
        /// </returns>
        private bool CanExecuteOpenRoutine()
        {
            // Disable double click or execution during loading of start page data
            var host = _hostApplication as IHostApplicationShowOpenRoutineDialog;
            if (host != null)
            {
                return host.CanShowOpenRoutineDialog;
            }
            // A host without the dialog interface leaves the command permanently disabled.
            return false;
        }

        /// <summary>
        /// Called when [blank routine].
        /// </summary>
        private void OnBlankRoutine()
        {
            var host = _hostApplication as IHostApplicationShowCreateRoutineDialog;
            if (host != null)
            {
                var token = new CancellationToken();
                _telemetryClient.TrackEvent("OpenNewTileEvent");
                host.ShowCreateRoutineDialog(token);
            }
        }

        /// <summary>
        /// Determines whether this instance [can execute blank routine].
        /// </summary>
        /// <returns>
        ///   <c>true</c> if this instance [can execute blank routine]; otherwise, <c>false</c>.
        /// </returns>
        private bool CanExecuteBlankRoutine()
        {
            // Disable double click or execution during loading of start page data
            var host = _hostApplication as IHostApplicationShowCreateRoutineDialog;
            if (host != null)
            {
                return host.CanShowCreateRoutineDialog;
            }
            return false;
        }

        public override void Load()
        {
            //List the elements in the specific order to display
            StartPageElements = new ObservableCollection<IHomeElementStartContent>();
            // First throws when either adapter is missing, so Recent and Favorites must be
            // registered; they display in the order added.
            var startContentElements = _container.Adapters.OfType<IHomeElementStartContent>();
            StartPageElements.Add(startContentElements.First(x => x.Identity == "AdapterServiceRecent"));
            StartPageElements.Add(startContentElements.First(x => x.Identity == "AdapterServiceFavorites"));
        }

        public override void UnLoad()
        {
        }

        #endregion Constructors
    }
}
