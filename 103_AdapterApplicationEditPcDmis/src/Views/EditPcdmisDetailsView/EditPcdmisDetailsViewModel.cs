#region Using Directives
using System.Diagnostics;
using System.IO;
using System.Linq;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Events;
using Honeycomb.Sdk.v1_2.HostApplication.Licensing;

#endregion

namespace Adapter.Application.Edit.PcDmis.Views.EditPcdmisDetailsView
{
    /// <summary>
    /// View model class for the <see cref="EditPcdmisDetailsView"/>.
    /// </summary>
    public class EditPcdmisDetailsViewModel : SimpleStateViewModelBase
    {
        #region Fields

        private readonly IHoneycombContainer _honeycombContainer;
        private readonly IHostApplication _hostApplication;

        private bool _isHostOnLineLicensed;
        private bool _isHostOffLineLicensed;

        #endregion
        #region Properties

        public RelayCommand OpenFileCommand { get; set; }

        /// <summary>
        /// Gets or sets the file measurement routine.
        /// </summary>
        public IFileMeasurementRoutine FileMeasurementRoutine
        {
            get => Get<IFileMeasurementRoutine>();
            set => Set(value);
        }

        /// <summary>
        /// Gets or sets a value indicating whether to open it with cad file data.
        /// </summary>
        public bool IncludeCAD
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Gets or sets a value indicating whether to indicate that the pc-dmis is on-line.
        /// </summary>
        public bool IsPcdmisOnline
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Gets or sets a value indicating whether to indicate that the pc-dmis supports on-line or off- line file open/ operations.
        /// </summary>
        public bool CanSelectOffLineOrOnLine
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <summary>
        /// Gets or sets a value indicating whether to open file on-line.
        /// </summary>
        public bool OpenRoutineOnline
        {
            get => Get<bool>();
            set => Set(value);
        }
        #endregion
        #region Constructor
        /// <summary>
        /// Initializes an instance of the <see cref="EditPcdmisDetailsViewModel" /> class.
        /// </summary>
        public EditPcdmisDetailsViewModel()
        {
        }

        /// <summary>
        /// Initializes an instance of the <see cref="EditPcdmisDetailsViewModel" /> class.
        /// </summary>
        public EditPcdmisDetailsViewModel(IHoneycombContainer i_HoneycombContainer, IHostApplication i_HostApplication)
        {
            _honeycombContainer = i_HoneycombContainer;
            _hostApplication = i_HostApplication;
            // Subscribing here lets online state and the command's enabled state refresh each time
            // the host stops being busy.
            if (i_HostApplication is IHostApplicationEventBusy busy)
            {
                busy.OnHostApplicationEventBusy += this.OnBusyStateEvent;
            }
            // Without the licence interface both flags stay false, so CanExecuteOpenFile denies
            // opening unless the host reports busy state.
            if (i_HostApplication is IHostApplicationLicenseMachine licenseHandler)
            {
                _isHostOnLineLicensed = licenseHandler.IsHostApplicationLicenseMachineOnLineEnabled;
                _isHostOffLineLicensed = licenseHandler.IsHostApplicationLicenseMachineOffLineEnabled;
            }
            if (_hostApplication is IHostApplicationIsOnLine onlineSupport)
            {
                // Online needs both a licence and a connected machine; either missing means
                // offline only.
                IsPcdmisOnline = _isHostOnLineLicensed && onlineSupport.HostApplicationIsOnLine;
            }
            // The online/offline choice is offered only while the machine is online.
            CanSelectOffLineOrOnLine = IsPcdmisOnline;
            OpenFileCommand = new RelayCommand(this.OnOpenFile, this.CanExecuteOpenFile);
        }

        #endregion
        #region Methods
        private void OnBusyStateEvent(IHostApplication i_Sender, bool i_Busy)
        {
            // State is re-read only when busy ends, since the host's online flag is not taken as
            // settled while it is busy.
            if (_hostApplication is IHostApplicationIsOnLine onlineSupport && !i_Busy)
            {
                IsPcdmisOnline = _isHostOnLineLicensed && onlineSupport.HostApplicationIsOnLine;
                CanSelectOffLineOrOnLine = IsPcdmisOnline;
            }
            // Raised on every busy change, including entering busy, so the button disables too.
            OpenFileCommand.RaiseCanExecuteChanged();
        }

        public bool CanExecuteOpenFile()
        {
            // When the host reports busy state, that alone decides and the licence flags are not
            // consulted.
            if (_hostApplication is IHostApplicationIsBusy busySupport)
            {
                return !busySupport.HostApplicationIsBusy;
            }
            return OpenRoutineOnline ? _isHostOnLineLicensed : _isHostOffLineLicensed;
        }

        private void OnOpenFile()
        {
            if (!CanExecuteOpenFile())
            {
                return;
            }
            // The first adapter that can open files basically is used; with none, the click does
            // nothing.
            var viewAdapter = _honeycombContainer.Adapters.FirstOrDefault(i_Adapter => i_Adapter is IApplicationBasic) as IApplicationBasic;
            viewAdapter?.Open(FileMeasurementRoutine);
        }

        /// <summary>
        /// Open the file explorer window to the selected file.
        /// </summary>
        public void OnOpenInFolderExplorer()
        {
            // Throws if no routine has been set through Validate yet.
            var filename = Path.Combine(FileMeasurementRoutine.FilePath, FileMeasurementRoutine.Name);
            if (!File.Exists(filename))
            {
                return;
            }
            // The path is quoted so Explorer's /select handles spaces in it.
            var argument = $"/select, {'\"'}{filename}{'\"'}";
            Process.Start("explorer.exe", argument);
        }

        public override void Load()
        {
        }

        /// <inheritdoc />
        public override void UnLoad()
        {
        }

        public bool Validate(object i_FileMeasurementRoutine)
        {
            if (!(i_FileMeasurementRoutine is IFileMeasurementRoutine filePcdmis))
            {
                return false;
            }
            FileMeasurementRoutine = filePcdmis;
            // Each new selection resets the options: CAD included and online whenever the machine
            // is online.
            IncludeCAD = true;
            OpenRoutineOnline = IsPcdmisOnline;
            // The command state is refreshed because OpenRoutineOnline changes which licence flag
            // counts.
            OpenFileCommand.RaiseCanExecuteChanged();
            return true;
        }
        #endregion
    }
}
