/*
 * Backs a form for creating a blank measurement routine from a template: it holds the part name,
 * folder, serial and revision numbers, unit and GD&T standard, and turns them into a routine file
 * plus create options handed to the host application. The constructor fills the unit and standard
 * pick lists, reads licence and online state from whichever host interfaces are present, and picks
 * a starting folder from the first application adapter's default locations. Setting PartName or
 * Location re-evaluates CreateFileCommand, which stays disabled while PartName is null or empty.
 * Running it builds the target path, may ask before overwriting, asks the host to create the
 * routine and then clears the per-part fields.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Xml.Serialization;
using Adapter.Service.NewTemplate.Interfaces;
using Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView;
using Cannoli.Services.MessageBox;
using Cannoli.Services.MessageBox.Types;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Application;
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_2.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.Analytics;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Events;
using Honeycomb.Sdk.v1_2.HostApplication.Licensing;
using NLog;

namespace Adapter.Service.NewTemplate.Models
{
    /// <summary>
    /// Of the members declared here, only Name, GDTStandard, MeasureUnit, SerialNumber,
    /// RevisionNumber, Description and UserDefined are written by XmlSerializer; the rest carry
    /// XmlIgnore or are not public.
    /// </summary>
    [XmlRoot("TemplateNode")]
    public class BaseTemplate : SimpleStateViewModelBase, ITemplateNode
    {
        #region .Private Properties.

        private readonly IHoneycombContainer _honeycombContainer;

        protected readonly IHostApplication HostApplication;

        private readonly ITelemetryClient _telemetryClient;

        protected bool IsHostOnLineLicensed { get; set; }

        protected bool IsHostOffLineLicensed { get; set; }

        /// <summary>
        /// True only when the host reports an online licence and is currently online; it is
        /// recomputed each time the host leaves its busy state.
        /// </summary>
        protected bool IsPcdmisOnline { get; set; }

        /// <summary>
        /// Supplies the CreateRoutineOnline choice that OnCreateBlank reads to pick online or
        /// offline creation.
        /// </summary>
        private readonly EmbeddedTemplateDetailsViewModel _detailsViewModel;
        #endregion

        #region .Public Constructors.

        /// <summary>
        /// Used by XmlSerializer; it leaves the injected collaborators, CreateFileCommand and the
        /// pick lists unset.
        /// </summary>
        public BaseTemplate() { }

        public BaseTemplate(IHoneycombContainer i_Container, IHostApplication i_HostApplication, ITelemetryClient i_TelemetryClient, EmbeddedTemplateDetailsViewModel i_DetailsViewModel)
        {
            _honeycombContainer = i_Container;
            HostApplication = i_HostApplication;
            _telemetryClient = i_TelemetryClient;
            _detailsViewModel = i_DetailsViewModel;
            // CanCreateBlank gates the command, and the PartName and Location setters raise
            // CanExecuteChanged so bound controls query it again.
            CreateFileCommand = new RelayCommand(OnCreateBlank, CanCreateBlank);

            var l_Units = Enum.GetValues(typeof(MeasureUnitType)).Cast<MeasureUnitType>().ToList();
            var l_Gdt = Enum.GetValues(typeof(GDTStandardType)).Cast<GDTStandardType>().ToList();
            AvailableMeasUnit = new ObservableCollection<UnitItem>();
            AvailableStandard = new ObservableCollection<GDTStandardItem>();

            // Only INCH and MM get entries, with localized display text; any other enum values are
            // skipped.
            foreach (var item in l_Units)
            {
                switch (item)
                {
                    case MeasureUnitType.INCH:
                        AvailableMeasUnit.Add(new UnitItem() { Item = item, Text = Properties.Resources.NewTemplate_Inches });
                        break;

                    case MeasureUnitType.MM:
                        AvailableMeasUnit.Add(new UnitItem() { Item = item, Text = Properties.Resources.NewTemplate_mm });
                        break;
                }
            }

            // Only ISO and ASME get entries; any other standards are skipped.
            foreach (var item in l_Gdt)
            {
                switch (item)
                {
                    case GDTStandardType.ISO:
                        AvailableStandard.Add(new GDTStandardItem() { Item = item, Text = Properties.Resources.NewTemplate_ISO });
                        break;

                    case GDTStandardType.ASME:
                        AvailableStandard.Add(new GDTStandardItem() { Item = item, Text = Properties.Resources.NewTemplate_ASME });
                        break;
                }
            }
            // The selector setters cast the int straight to the enum, so 1 selects whichever
            // MeasureUnitType and GDTStandardType have numeric value 1, and these assignments also
            // initialise MeasureUnit and GDTStandard.
            SelectedMeasureUnit = 1;
            CanChoseUnits = true;
            SelectedGDTStandard = 1;
            CanChoseStandard = true;

            
            // Subscribed so that IsPcdmisOnline can be recomputed once the host stops being busy.
            if (HostApplication is IHostApplicationEventBusy l_Busy)
            {
                l_Busy.OnHostApplicationEventBusy += OnBusyStateEvent;
            }

            // Get the status of the online licence.
            if (i_HostApplication is IHostApplicationLicenseMachine l_Machine)
            {
                IsHostOnLineLicensed = l_Machine.IsHostApplicationLicenseMachineOnLineEnabled;
                IsHostOffLineLicensed = l_Machine.IsHostApplicationLicenseMachineOffLineEnabled;
            }

            if (HostApplication is IHostApplicationIsOnLine l_IsOnline)
            {
                // Needs both the licence and the live state; if the host lacks
                // IHostApplicationLicenseMachine, the licence flag stays false, so this stays
                // false too.
                IsPcdmisOnline = IsHostOnLineLicensed && l_IsOnline.HostApplicationIsOnLine;
            }
            // Runs last, so the Location setter already has CreateFileCommand to notify.
            RestoreDefaultLocation();
        }
        #endregion

        #region .Public Properties.

        public string Name { get; set; }

        [XmlIgnore]
        public string UID { get; set; }

        [XmlIgnore]
        public object Data { get; set; }

        [XmlIgnore]
        public IServiceCRUDable ParentService { get; set; }

        public GDTStandardType GDTStandard { get; set; }

        public MeasureUnitType MeasureUnit { get; set; }

        [XmlIgnore]
        public RelayCommand CreateFileCommand { get; set; }

        [XmlIgnore]
        public string TemplateDir { get; set; }

        [XmlIgnore]
        public string PartName
        {
            get => Get<string>();
            set
            {
                // Path.GetFileName serves only as a check: if it throws for the value, the error
                // is logged and rethrown as an ArgumentException with a localized message, and the
                // value is not stored.
                try
                {
                    var l_Name = Path.GetFileName(value);
                }

                catch (Exception l_E)
                {
                    Console.WriteLine(l_E);
                    Logger.Error(l_E.Message);
                    throw new ArgumentException(Properties.Resources.BaseTemplate_PartName_Wrong_file_name_errorMessage);
                }
                
                // The command is queried again only when Set reports that the value changed.
                if (Set(value)) CreateFileCommand?.RaiseCanExecuteChanged();
            }
        }

        [XmlIgnore]
        public string Location
        {
            get => Get<string>();
            set
            {
                // Same check as PartName, but with a path-specific message.
                try
                {
                    var l_Name = Path.GetFileName(value);
                }

                catch (Exception l_E)
                {
                    Console.WriteLine(l_E);
                    Logger.Error(l_E.Message);
                    throw new ArgumentException(Properties.Resources.BaseTemplate_Location_Wrong_Path_errorMessage);
                }

                if (Set(value)) CreateFileCommand?.RaiseCanExecuteChanged();
            }
        }

        [XmlElement]
        public string SerialNumber
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlElement]
        public string RevisionNumber
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlElement]
        public string Description
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlElement]
        public bool UserDefined { get; set; }

        [XmlIgnore]
        public string Tag
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlIgnore]
        public int SelectedMeasureUnit
        {
            get => Get<int>();
            set
            {
                // A value of -1 is ignored, so a selector with nothing selected does not overwrite
                // the current unit.
                if (value == -1)
                    return;
                if (Set(value))
                {
                    // The value is taken as the enum's numeric value, not as a position in
                    // AvailableMeasUnit; for example, 1 yields (MeasureUnitType)1.
                    MeasureUnit = (MeasureUnitType)value;
                }
            }
        }

        [XmlIgnore]
        public int SelectedGDTStandard
        {
            get => Get<int>();
            set
            {
                // Same -1 rule and direct cast as SelectedMeasureUnit.
                if (value == -1)
                    return;
                if (Set(value))
                    GDTStandard = (GDTStandardType)value;
            }
        }

        [XmlIgnore]
        public ObservableCollection<GDTStandardItem> AvailableStandard { get; set; }

        [XmlIgnore]
        public bool CanChoseStandard
        {
            get => Get<bool>();
            set => Set(value);
        }
     
        [XmlIgnore]
        public ObservableCollection<UnitItem> AvailableMeasUnit { get; set; }

        [XmlIgnore]
        public bool CanChoseUnits
        {
            get => Get<bool>();
            set => Set(value);
        }

        [XmlIgnore]
        public IList<IDefaultItemLocation> Locations { get; set; }

        /// <summary>
        /// Extensions that are stripped from PartName before the routine extension is appended; the
        /// comparison is done in lower case.
        /// </summary>
        protected List<string> ExcludeExtensions = new List<string> { ".prg" };
        #endregion

        #region .Public Methods.

        /// <summary>
        /// Uses the first adapter that implements IAdapterApplication; if it also offers default
        /// item locations, Locations is replaced and Location is set to the first entry's folder.
        /// With no such adapter or an empty list, Location is left unchanged.
        /// </summary>
        public void RestoreDefaultLocation()
        {
            if (!(_honeycombContainer.Adapters
                .FirstOrDefault(i_Adapter => (i_Adapter is IAdapterApplication)) is IAdapterApplication l_AppliationAdapter)) return;
            
            if (l_AppliationAdapter is IApplicationDefaultItemLocations l_DefaultLocations)
            {
                Locations = l_DefaultLocations.GetDefaultItemLocations();
                var l_DefaultLocation = Locations?.FirstOrDefault();
                if (l_DefaultLocation != null)
                    Location = l_DefaultLocation.Location;
            }
        }

        private void OnBusyStateEvent(IHostApplication i_Sender, bool i_Busy)
        {
            // Ignored while the host is busy; when busy ends, the live online state is combined
            // again with the licence flag read in the constructor.
            if (HostApplication is IHostApplicationIsOnLine l_IsOnline && !i_Busy)
                IsPcdmisOnline = IsHostOnLineLicensed && l_IsOnline.HostApplicationIsOnLine;
        }

        private bool CanCreateBlank()
        {
            // A whitespace-only name still enables the command; only a null or empty name disables
            // it.
            return !string.IsNullOrEmpty(PartName);
        }

        private void OnCreateBlank()
        {
            // Returns without resetting fields when there is no application adapter, no default
            // location, or the user declines to overwrite. ResetFields runs in every other case,
            // including when the adapter offers no default locations.
            if(!(_honeycombContainer.Adapters
                .FirstOrDefault(i_Adapter => (i_Adapter is IAdapterApplication)) is IAdapterApplication l_AppliationAdapter)) return;
            if (l_AppliationAdapter is IApplicationDefaultItemLocations l_DefaultLocations)
            {
                Locations = l_DefaultLocations.GetDefaultItemLocations();
                var l_DefaultExtension = Locations?.FirstOrDefault();
                if (l_DefaultExtension == null) return;

                // When the first default location lists no extensions, *.prg is used.
                var l_ImportExtension = l_DefaultExtension?.FileExtensions.FirstOrDefault() ?? "*.prg";

                var l_Path = l_DefaultExtension.Location;
                // A user-chosen Location wins only if it names an existing directory; otherwise
                // the default location's folder is used.
                if (!string.IsNullOrEmpty(Location) && Directory.Exists(Location))
                    l_Path = Location;

                var l_PartName = PartName;
                // For example, PartName Bracket.PRG lowers to .prg, which is excluded, so it
                // becomes Bracket; Bracket.v2 keeps its text because .v2 is not excluded.
                if (Path.HasExtension(PartName))
                {
                    var l_PartE = Path.GetExtension(PartName);
                    if (ExcludeExtensions.Contains(l_PartE.ToLower()))
                        l_PartName = Path.GetFileNameWithoutExtension(PartName);
                }

                // Path.GetExtension turns a pattern such as *.prg into .prg, so Bracket becomes
                // Bracket.prg and Bracket.v2 becomes Bracket.v2.prg inside the chosen folder.
                var l_Extension = Path.GetExtension(l_ImportExtension);
                var l_FullName = Path.Combine(l_Path, l_PartName + l_Extension);
                // Asks only when the target file already exists; a No answer stops before
                // telemetry or creation.
                if (File.Exists(l_FullName) && new MessageBoxService().ShowYesNo(
                        string.Format(Properties.Resources.NewTemplate_TargetFile_0_AlreadyExists_IsOkToOverwriteIt_Message, l_FullName)) ==
                    DialogResults.No)

                    return;

                // Telemetry is sent before the host's create call, so the event is recorded even
                // if creation then fails.
                _telemetryClient.TrackEvent("CreateNewBlankRoutineFromTemplateEvent", new Dictionary<string, string>
                {
                    {"BlankRoutineFromTemplateCreatedEventAdapterId", "AdapterServiceNewTemplate"},
                }, null);

                // FilePath holds the folder and FileNames holds the full target path.
                var l_File = new RoutineFile { FilePath = l_Path };
                l_File.AddFile(l_FullName);

                var l_CreateOptions = new List<IRoutineCreateOption>();

                // Unit and GD&T options are always passed; serial and revision options are passed
                // only when non-empty.
                var l_UnitOptions = new CreateOptionUnitType { RoutineCreateOptionUnitType = MeasureUnit };
                l_CreateOptions.Add(l_UnitOptions);

                var l_GdtOptions = new CreateOptionGDTStandard { RoutineCreateOptionGDTStandardType = GDTStandard };
                l_CreateOptions.Add(l_GdtOptions);

                if (!string.IsNullOrEmpty(SerialNumber))
                {
                    var l_SerialNoption = new CreateOptionSerialNumber { RoutineCreateOptionSerialNumber = SerialNumber };
                    l_CreateOptions.Add(l_SerialNoption);
                }

                if (!string.IsNullOrEmpty(RevisionNumber))
                {
                    var l_RevNoption = new CreateOptionRevisionNumber { RoutineCreateOptionRevisionNumber = RevisionNumber };
                    l_CreateOptions.Add(l_RevNoption);
                }

                // Online creation needs both the CreateRoutineOnline flag and host support;
                // otherwise offline Create is tried. If the host supports neither interface,
                // nothing is created but the fields are still reset.
                if (_detailsViewModel.CreateRoutineOnline &&
                    HostApplication is IHostApplicationCreateOnline l_IsOnline)
                {
                    l_IsOnline.CreateOnline(l_File, l_CreateOptions);
                }
                else if (HostApplication is IHostApplicationCreate l_Hc)
                {
                    l_Hc.Create(l_File, l_CreateOptions);
                }
            }
            ResetFields();
        }

        /// <summary>
        /// Clearing PartName also disables CreateFileCommand through its setter; Location, unit,
        /// standard and Description are kept.
        /// </summary>
        public void ResetFields()
        {
            PartName = string.Empty;
            SerialNumber = string.Empty;
            RevisionNumber = string.Empty;
        }

        #endregion

        /// <summary>
        /// Shared class logger, used when a PartName or Location value is rejected.
        /// </summary>
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
    }
}
