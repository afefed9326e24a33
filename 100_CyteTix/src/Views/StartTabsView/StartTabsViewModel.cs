using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using CyteTix.Views.StartView.Models;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using CyteTix.Core;
using CyteTix.ViewModels;
using CyteTix.Views.StartPageSettings;

namespace CyteTix.Views.StartTabsView
{
	public class StartTabsViewModel : ViewModelBase
    {
        #region Fields

        private readonly IHoneycombContainer _container;

        private readonly ITelemetryClient _telemetryClient;

        /// <summary>
        /// Reference to the start page setting service
        /// </summary>
        private readonly StartPageSettingsViewModel _startPageSettingsViewModel;

        /// <summary>
        /// The _host service
        /// </summary>
        private readonly IHostApplication _hostApplication;

        #endregion Fields

        #region Properties

        /// <summary>
        /// The interface definition for the shell to access the active tab viewmodel
        /// </summary>
        public IActiveTabViewModel ActiveTabViewModel { get; }

        /// <summary>
        /// Gets or sets StartTabs with start elements.
        /// </summary>
        /// <value>
        /// The start tabs.
        /// </value>
        public ObservableCollection<IHomeElement> StartTabs
        {
            get { return Get<ObservableCollection<IHomeElement>>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Gets or sets the selected tab index.
        /// </summary>
        /// <value>
        /// The selected tab index.
        /// </value>
        public int SelectedTabIndex
        {
            get
            {
                return Get<int>();
            }

            set
            {
                if (Set(value))
                {
                    // SettingsVisible is derived from the index, so it has to be raised by hand
                    // whenever the index changes.
                    RaisePropertyChanged("SettingsVisible");

                    // An index of -1 means no tab is selected and the settings view is shown; only
                    // a real tab selection is tracked.
                    if (SelectedTabIndex > -1)
                    {
                        var element = StartTabs[SelectedTabIndex];
                        _telemetryClient.TrackEvent("HomeElementSelectionEvent", new Dictionary<string, string>() { { "HomeElementSelectedLabel", element.Identity } });
                    }

                    _startPageSettingsViewModel.SettingsActivated(SettingsVisible);
                }
            }
        }

        public bool SettingsVisible
        {
            get
            {
                // Settings count as visible only when no tab is selected, that is when the index
                // is -1.
                return SelectedTabIndex == -1;
            }
        }

        #endregion Properties

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="StartTabsViewModel" /> class.
        /// </summary>
        public StartTabsViewModel()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="StartTabsViewModel" /> class.
        /// </summary>
        /// <param name="i_Container">The i_ container.</param>
        /// <param name="i_ActiveTabViewModel">The i_ host application view model.</param>
        /// <param name="i_TelemetryClient">The i_ telemetry client.</param>
        /// <param name="i_StartPageSettingsViewModel">The i_ start page setting viewmodel.</param>
        /// <param name="i_HostApplication">The i_ host service.</param>
        public StartTabsViewModel(IHoneycombContainer i_Container, IActiveTabViewModel i_ActiveTabViewModel, ITelemetryClient i_TelemetryClient, StartPageSettingsViewModel i_StartPageSettingsViewModel, IHostApplication i_HostApplication)
        {
            _container = i_Container;
            _telemetryClient = i_TelemetryClient;
            _startPageSettingsViewModel = i_StartPageSettingsViewModel;
            _hostApplication = i_HostApplication;
            ActiveTabViewModel = i_ActiveTabViewModel;

            //Add StartView to adapters
            i_Container.Adapters.Insert(0, new StartElement());
        }

        public override void Load()
        {
            // In operator mode the New Template tab is hidden; it is also hidden when no such
            // adapter is registered.
            var showNewTemplatePageForThisSku = true;

            #region Don't show the New Template tile for select SKUs

            IHostApplicationIsOperatorMode hostApplicationIsOperatorMode = _hostApplication as IHostApplicationIsOperatorMode;
            if (hostApplicationIsOperatorMode != null)
            {
                if (hostApplicationIsOperatorMode.HostApplicationIsOperatorMode)
                {
                    showNewTemplatePageForThisSku = false;
                }
            }

            #endregion Don't show the New Template tile for select SKUs

            //List the elements in the specific order to display
            StartTabs = new ObservableCollection<IHomeElement>();
            var allLabeledElements = _container.Adapters.OfType<IHomeElementLabel>();

            // First throws when a required adapter is missing; only New Template is optional. The
            // display order follows the order of these calls.
            StartTabs.Add(allLabeledElements.First(x => x.Identity == "AdapterStartHome"));

            var newTemplateTile = allLabeledElements.FirstOrDefault(x => x.Identity == "AdapterServiceNewTemplate");
            if (showNewTemplatePageForThisSku && newTemplateTile != null)
            {
                StartTabs.Add(newTemplateTile);
            }
            StartTabs.Add(allLabeledElements.First(x => x.Identity == "AdapterServiceRecent"));
            StartTabs.Add(allLabeledElements.First(x => x.Identity == "AdapterServiceFavorites"));
            StartTabs.Add(allLabeledElements.First(x => x.Identity == "AdapterServiceFolderExplorer"));
            StartTabs.Add(allLabeledElements.First(x => x.Identity == "AdapterServiceDiscover"));
        }

        public override void UnLoad()
        {
        }

        #endregion Constructors
    }
}
