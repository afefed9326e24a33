/*
 * Holds the details panel state for one template: the node being edited, whether the host is
 * online, and whether the user may choose between offline and online creation. The constructor
 * reads the host's license flags once, derives the online state from them, and subscribes to busy
 * events so the state is recomputed when the host becomes idle. Validate binds a node before it is
 * shown, and CanExecuteCreateFile gates creation.
 */
using Adapter.Service.NewTemplate.Interfaces;
using Adapter.Service.NewTemplate.Models;
using Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView.Commands;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_2.HostApplication;
using Honeycomb.Sdk.v1_2.HostApplication.Events;
using Honeycomb.Sdk.v1_2.HostApplication.Licensing;

namespace Adapter.Service.NewTemplate.Views.EmbeddedTemplateDetailsView
{
    public class EmbeddedTemplateDetailsViewModel : SimpleStateViewModelBase
    {
        /// <summary>
        /// Both license flags are captured only in the constructor and stay false with the
        /// parameterless constructor or when the host exposes no license information.
        /// </summary>
        private bool _isHostOnLineLicensed = false;
        private bool _isHostOffLineLicensed = false;
        private readonly IHostApplication _hostApplication = null;

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public ITemplateNode TemplatedNode
        {
            get => Get<BaseTemplate>();
            set => Set<ITemplateNode>(value);
        }
        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public bool IsPcdmisOnline
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public bool CanSelectOffLineOrOnLine
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public bool CreateRoutineOnline
        {
            get => Get<bool>();
            set => Set(value);
        }

        /// <FieldAccess>
        /// <Read></Read>
        /// <Write></Write>
        /// </FieldAccess>
        public RelayCommand<object> SelectFolderCommand { get; set; }

       
        /// <summary>
        /// Leaves the command unset, the host null and both license flags false; the design-time
        /// subclass builds through this constructor.
        /// </summary>
        public EmbeddedTemplateDetailsViewModel()
        {
        }

        public EmbeddedTemplateDetailsViewModel(ISelectFolderCommand i_SelectFolderCommand, IHostApplication i_HostApplication)
        {
            _hostApplication = i_HostApplication;
            // Wire stores this view model inside the command and returns the relay command the
            // view binds to.
            SelectFolderCommand = i_SelectFolderCommand.Wire(this);

            if (i_HostApplication is IHostApplicationEventBusy busyStateProvider)
                busyStateProvider.OnHostApplicationEventBusy += OnBusyStateEvent;


            if (i_HostApplication is IHostApplicationLicenseMachine licenseInformationProvider)
            {
                _isHostOnLineLicensed = licenseInformationProvider.IsHostApplicationLicenseMachineOnLineEnabled;
                _isHostOffLineLicensed = licenseInformationProvider.IsHostApplicationLicenseMachineOffLineEnabled;
            }

            // Online requires both an online license and the host reporting itself online; without
            // the online-state interface, IsPcdmisOnline keeps its default of false.
            if (_hostApplication is IHostApplicationIsOnLine onLineStateProvider)
                IsPcdmisOnline = _isHostOnLineLicensed && onLineStateProvider.HostApplicationIsOnLine;
                

            // Example: offline licensed, online licensed and host online gives true; the same
            // licenses with the host offline give false.
            CanSelectOffLineOrOnLine = _isHostOffLineLicensed && IsPcdmisOnline;
        }

        /// <summary>
        /// Get informed when there is a busy state changed and update 
        /// </summary>
        private void OnBusyStateEvent(IHostApplication i_Sender, bool i_Busy)
        {
            if (_hostApplication is IHostApplicationIsOnLine onLineStateProvider)
            {
                // Busy-start events are ignored; the state is recomputed only when the host
                // reports it is no longer busy.
                if (!i_Busy)
                {
                    IsPcdmisOnline = _isHostOnLineLicensed && onLineStateProvider.HostApplicationIsOnLine;
                    CanSelectOffLineOrOnLine = _isHostOffLineLicensed && IsPcdmisOnline;
                }
            }
        }

        public override void Load()
        {
        }

        public override void UnLoad()
        {
        }

        public bool Validate(ITemplateNode i_TemplateNode)
        {
            TemplatedNode = i_TemplateNode;
            // The null-conditional call skips the location reset when a null node is passed.
            TemplatedNode?.RestoreDefaultLocation();
            // Creation defaults to online mode exactly when the host is currently online.
            CreateRoutineOnline = IsPcdmisOnline;
            // Only a concrete TemplateNode refreshes its valid units.
            if (TemplatedNode is TemplateNode f)
                f.UpdateValidUnits();

            // Returns false when a null node was passed.
            return (null != TemplatedNode);
        }

        public bool CanExecuteCreateFile()
        {
            // If the host application is not busy then you can do this action
            if (_hostApplication is IHostApplicationIsBusy state)
                return !state.HostApplicationIsBusy;

            // Reached only when the host exposes no busy state. Example: with CreateRoutineOnline
            // false, the offline license flag decides.
            return (!CreateRoutineOnline) ? _isHostOffLineLicensed : _isHostOnLineLicensed;
        }
    }
}
