/*
 * Backs the size-tolerance command dialog. Small wrapper classes turn enum values into localized
 * display strings for the selection lists, and ToleranceCommandViewModel holds the selections, ID
 * fields, validation state and OK/Cancel commands. Selection setters notify bindings and then
 * report to the host through DialogService events, gated by a non-null handler and
 * IsRaiseEventNeeded. Standard and tolerance-mode changes are also broadcast on the shared
 * mediator, where SizePreviewViewModel listens. The constructor seeds every list and sets the
 * default selections through backing fields, so construction itself sends no events.
 */
using Cannoli.v4_0.Commands;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using System;
using System.Collections.Generic;
using System.Windows;
using SizeCommandViewControl.MvvmBase;
using SizeCommandViewControl.Services;
using PcDmisShared.Properties;

namespace SizeCommandViewControl.ViewModels
{
    /// <summary>
    /// Wraps a StandardType for display; any value other than ASME shows the ISO text.
    /// </summary>
    public class StandardTypeViewModel
    {
        public StandardType Standard { get; set; }

        public string DisplayString
        {
            get
            {
                return this.Standard == StandardType.ASME ? Resources.ASMEStandard : Resources.ISOStandard;
            }
        }
    }

    /// <summary>
    /// Display wrapper for a tolerance specification mode; a mode outside the three listed cases
    /// falls back to the nominal-with-deviations text.
    /// </summary>
    public class ToleranceSpecificationModeViewModel
    {
        public ToleranceSpecificationMode Mode { get; set; }

        public string DisplayString
        {
            get
            {
                var e = Resources.NOMINAL_WITH_DEVIATIONS;
                switch (this.Mode)
                {
                    case ToleranceSpecificationMode.DEVIATION_LIMIT_MODE:
                        e = Resources.NOMINAL_WITH_DEVIATIONS;
                        break;
                    case ToleranceSpecificationMode.SIZE_RANGE_MODE:
                        e = Resources.RANGE_OF_SIZES;
                        break;
                    case ToleranceSpecificationMode.TOLERANCE_CODE_MODE:
                        e = Resources.TOLERANCE_CODE;
                        break;
                }
                return e;
            }
        }
    }
    /// <summary>
    /// Display wrapper for a local size option; unlisted values show the opposed-points text.
    /// </summary>
    public class LocalSizeOptionViewModel
    {
        public LocalSizeOption Option { get; set; }

        public string DisplayString
        {
            get
            {
                var e = Resources.OpposedPoints;
                switch (this.Option)
                {
                    case LocalSizeOption.OpposedPoints:
                        e = Resources.OpposedPoints;
                        break;
                    case LocalSizeOption.CircularElements:
                        e = Resources.CircularElements;
                        break;
                }
                return e;
            }
        }
    }

    /// <summary>
    /// Display wrapper for a unit; unlisted values show the inch text.
    /// </summary>
    public class UnitViewModel
    {
        public UnitType UnitType { get; set; }

        public string DisplayString
        {
            get
            {
                var e = Resources.INCH;
                switch (this.UnitType)
                {
                    case UnitType.INCH:
                        e = Resources.INCH;
                        break;
                    case UnitType.MM:
                        e = Resources.MM;
                        break;
                }
                return e;
            }
        }
    }

    /// <summary>
    /// Display wrapper for an output target; unlisted values show the stats text, which matches the
    /// first entry of OutPuts.
    /// </summary>
    public class OutputViewModel
    {
        public OutputType OutputType { get; set; }

        public string DisplayString
        {
            get
            {
                var e = Resources.Stats;
                switch (this.OutputType)
                {
                    case OutputType.BOTH:
                        e = Resources.Both;
                        break;
                    case OutputType.NONE:
                        e = Resources.None;
                        break;
                    case OutputType.REPORT:
                        e = Resources.Report;
                        break;
                    case OutputType.STATS:
                        e = Resources.Stats;
                        break;
                }
                return e;
            }
        }
    }

    /// <summary>
    /// Message for the user; while any instance is assigned to ValidationResult, the OK command
    /// cannot execute.
    /// </summary>
    public class ValidationResult
    {
        public ValidationResultType Type { get; set; }

        public string Content { get; set; }
    }

    /// <summary>
    /// Selections here are what the host learns about through DialogService callbacks, and
    /// SizePreviewViewModel follows the standard and mode through mediator messages.
    /// </summary>
    public class ToleranceCommandViewModel : global::Cannoli.v4_0.Base.NotifyPropertyObject
    {
        public RelayCommand OkCommand { get; set; }
        public RelayCommand CancelCommand { get; set; }

        /// <summary>
        /// Optional callbacks that run after the DialogService OK/Cancel events; when left null
        /// they are skipped.
        /// </summary>
        public Action OkHandler;
        public Action CancelHandler;

        private bool _IsEditMode;
        private string _ID;
        private string _SearchID;
        private ValidationResult _ValidationResult;
        private bool _IsISO;
        private bool _IsASME;
        private StandardTypeViewModel _SelectedStandardType;

        private OutputViewModel _SelectedOutput;

        private UnitViewModel _SelectedUnit;

        private bool _IsDisplay;

        private ToleranceSpecificationModeViewModel _SelectedToleranceSpecificationMode;

        private LocalSizeOptionViewModel _SelectedLocalSizeOption;

        public bool InEditMode
        {
            get
            {
                return this._IsEditMode;
            }
            set
            {
                if (this._IsEditMode != value)
                {
                    this._IsEditMode = value;
                    this.RaisePropertyChanged(() => this.InEditMode);
                }
            }
        }

        /// <summary>
        /// Every change is forwarded to SizeIDChangedEvent as typed, with no numeric filter.
        /// </summary>
        public string ID
        {
            get
            {
                return this._ID;
            }
            set
            {
                if (this._ID != value)
                {
                    this._ID = value;
                    this.RaisePropertyChanged(() => this.ID);
                    if(DialogService.Instance.SizeIDChangedEvent != null 
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        DialogService.Instance.SizeIDChangedEvent(_ID);
                    }
                }
            }
        }

        /// <summary>
        /// Each change is broadcast as FeatureIDFiltered on the mediator. This broadcast does not
        /// depend on IsRaiseEventNeeded or on any DialogService handler.
        /// </summary>
        public string SearchID
        {
            get { return _SearchID; }
            set
            {
                if (value != _SearchID)
                {
                    _SearchID = value;
                    RaisePropertyChanged(() => SearchID);
                    DynamicViewModelBase.Mediator.NotifyColleagues(Messages.FeatureIDFiltered, _SearchID);
                }
            }
        }

        /// <summary>
        /// A change is detected by reference comparison. Setting this property re-queries
        /// OkCommand, whose predicate is ValidationResult == null. OkCommand is created first in
        /// the constructor, so this setter can run on any constructed instance.
        /// </summary>
        public ValidationResult ValidationResult
        {
            get { return this._ValidationResult; }
            set
            {
                if (this._ValidationResult != value)
                {
                    this._ValidationResult = value;
                    this.RaisePropertyChanged(() => this.ValidationResult);
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public bool IsISO
        {
            get { return this._IsISO; }
            set
            {
                if (this._IsISO != value)
                {
                    this._IsISO = value;

                    this.RaisePropertyChanged(() => this.IsISO);
                }
            }
        }

        public bool IsASME
        {
            get { return this._IsASME; }
            set
            {
                if (this._IsASME != value)
                {
                    this._IsASME = value;
                    this.RaisePropertyChanged(() => this.IsASME);
                }
            }
        }

        /// <summary>
        /// value.Standard is read right after the field is replaced, so assigning null throws
        /// NullReferenceException with the field already changed. The order matters. First the
        /// ISO/ASME flags are set so that they stay exclusive, then bindings are notified. Next the
        /// mediator tells listeners such as SizePreviewViewModel to leave range and code modes, and
        /// only then is the host told. A standard other than ISO or ASME leaves both flags
        /// unchanged.
        /// </summary>
        public StandardTypeViewModel SelectedStandardType
        {
            get { return this._SelectedStandardType; }
            set
            {
                if (this._SelectedStandardType != value)
                {
                    this._SelectedStandardType = value;
                    switch (value.Standard)
                    {
                        case StandardType.ISO:
                            this.IsISO = true;
                            this.IsASME = !this.IsISO;
                            break;
                        case StandardType.ASME:
                            this.IsASME = true;
                            this.IsISO = !this.IsASME;
                            break;
                        default:
                            break;
                    }
                    this.RaisePropertyChanged(() => this.SelectedStandardType);
                    DynamicViewModelBase.Mediator.NotifyColleagues(Messages.StandardChanged, _SelectedStandardType.Standard);
                    if (DialogService.Instance.StandardChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        DialogService.Instance.StandardChangedEvent(_SelectedStandardType.Standard);
                    }
                }
            }
        }

        /// <summary>
        /// Item sources filled in the constructor; default selections are instances taken from
        /// these lists, so the reference comparisons in the setters match the bound items.
        /// </summary>
        public List<StandardTypeViewModel> StandardTypes { get; set; }
        public List<ToleranceSpecificationModeViewModel> ToleranceSpecificationModes { get; set; }
        public List<LocalSizeOptionViewModel> LocalSizeOptions { get; set; }
        public List<OutputViewModel> OutPuts { get; set; }
        public List<UnitViewModel> Units { get; set; }

        /// <summary>
        /// Notifies bindings, then reports the OutputType. A null value throws only when the host
        /// event is active, because that call dereferences it.
        /// </summary>
        public OutputViewModel SelectedOutput
        {
            get { return this._SelectedOutput; }
            set
            {
                if (this._SelectedOutput != value)
                {
                    this._SelectedOutput = value;
                    this.RaisePropertyChanged(() => this.SelectedOutput);
                    if (DialogService.Instance.OutputChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        DialogService.Instance.OutputChangedEvent(_SelectedOutput.OutputType);
                    }
                }
            }
        }

        /// <summary>
        /// Same pattern as SelectedOutput, reporting the UnitType.
        /// </summary>
        public UnitViewModel SelectedUnit
        {
            get { return this._SelectedUnit; }
            set
            {
                if (this._SelectedUnit != value)
                {
                    this._SelectedUnit = value;
                    this.RaisePropertyChanged(() => this.SelectedUnit);
                    if (DialogService.Instance.UnitChangedEvent != null 
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        DialogService.Instance.UnitChangedEvent(_SelectedUnit.UnitType);
                    }
                }
            }
        }

        /// <summary>
        /// The host receives 1 for displayed and 0 for hidden. This happens before bindings are
        /// notified, the reverse of the other setters.
        /// </summary>
        public bool IsDisplay
        {
            get { return this._IsDisplay; }
            set
            {
                if (this._IsDisplay != value)
                {
                    this._IsDisplay = value;
                    if (DialogService.Instance.DimensionInfoDisplayChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        if (_IsDisplay)
                        {
                            DialogService.Instance.DimensionInfoDisplayChangedEvent(1);
                        }
                        else
                        {
                            DialogService.Instance.DimensionInfoDisplayChangedEvent(0);
                        }
                        
                    }
                    this.RaisePropertyChanged(() => this.IsDisplay);
                }
            }
        }

        /// <summary>
        /// No equality check, so reselecting the same item re-broadcasts
        /// ToleranceSpecificationModeChanged and re-raises the host event; null throws at .Mode.
        /// The mediator message goes out before the host event, so SizePreviewViewModel has already
        /// switched IsRange and IsToleranceCodeMode when the host hears of the change.
        /// </summary>
        public ToleranceSpecificationModeViewModel SelectedToleranceSpecificationMode
        {
            get { return _SelectedToleranceSpecificationMode; }
            set
            {
                _SelectedToleranceSpecificationMode = value;
                RaisePropertyChanged(() => SelectedToleranceSpecificationMode);
                DynamicViewModelBase.Mediator.NotifyColleagues(Messages.ToleranceSpecificationModeChanged, _SelectedToleranceSpecificationMode.Mode);
                if (DialogService.Instance.ToleranceSpecificationModeChangedEvent != null
                    && DialogService.Instance.IsRaiseEventNeeded)
                {
                    DialogService.Instance.ToleranceSpecificationModeChangedEvent(_SelectedToleranceSpecificationMode.Mode);
                }
            }
        }

        /// <summary>
        /// Same flow as SelectedOutput, reporting Option; the event reads the getter, which returns
        /// the value just stored.
        /// </summary>
        public LocalSizeOptionViewModel SelectedLocalSizeOption
        {
            get { return _SelectedLocalSizeOption; }
            set
            {
                if (value != _SelectedLocalSizeOption)
                {
                    _SelectedLocalSizeOption = value;
                    RaisePropertyChanged(() => SelectedLocalSizeOption);
                    if (DialogService.Instance.LocalSizeOptionChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        DialogService.Instance.LocalSizeOptionChangedEvent(SelectedLocalSizeOption.Option);
                    }
                }
            }
        }

        /// <summary>
        /// Defaults are ISO, deviation limits, opposed points, stats output and inch units. Backing
        /// fields are assigned directly rather than through the setters, so no mediator message or
        /// DialogService event fires during construction.
        /// </summary>
        public ToleranceCommandViewModel()
        {
            // OK can execute only when no validation message is set; the ValidationResult setter
            // triggers the re-check.
            this.OkCommand = new RelayCommand(OkCommandHandler, new Func<bool>(() =>
            {
                return this.ValidationResult == null;
            }));

            this.CancelCommand = new RelayCommand(CancelCommandHandler);
            this.StandardTypes = new List<StandardTypeViewModel>();
            this.StandardTypes.Add(new StandardTypeViewModel() { Standard = StandardType.ISO });
            this.StandardTypes.Add(new StandardTypeViewModel() { Standard = StandardType.ASME });

            // Set by hand to match the flags the SelectedStandardType setter would produce for
            // ISO.
            this._SelectedStandardType = StandardTypes[0];
            this._IsISO = true;
            this._IsASME = false;


            this.ToleranceSpecificationModes = new List<ToleranceSpecificationModeViewModel>
                                               {
                                                   new ToleranceSpecificationModeViewModel
                                                   {
                                                       Mode = ToleranceSpecificationMode.DEVIATION_LIMIT_MODE,
                                                   },
                                                   new ToleranceSpecificationModeViewModel
                                                   {
                                                       Mode = ToleranceSpecificationMode.TOLERANCE_CODE_MODE,
                                                   },
                                                   new ToleranceSpecificationModeViewModel
                                                   {
                                                       Mode = ToleranceSpecificationMode.SIZE_RANGE_MODE,
                                                   },
                                               };
            this._SelectedToleranceSpecificationMode = ToleranceSpecificationModes[0];

            this.LocalSizeOptions = new List<LocalSizeOptionViewModel>
                                    {
                                        new LocalSizeOptionViewModel
                                            {
                                                Option = LocalSizeOption.OpposedPoints,
                                            },
                                        new LocalSizeOptionViewModel
                                            {
                                                Option = LocalSizeOption.CircularElements,
                                            },
                                    };
            this._SelectedLocalSizeOption = LocalSizeOptions[0];

            this.OutPuts = new List<OutputViewModel>();
            this.OutPuts.Add(new OutputViewModel() { OutputType = OutputType.STATS });
            this.OutPuts.Add(new OutputViewModel() { OutputType = OutputType.REPORT });
            this.OutPuts.Add(new OutputViewModel() { OutputType = OutputType.BOTH });
            this.OutPuts.Add(new OutputViewModel() { OutputType = OutputType.NONE });

            this._SelectedOutput = OutPuts[0];

            this.Units = new List<UnitViewModel>();
            this.Units.Add(new UnitViewModel() { UnitType = UnitType.INCH });
            this.Units.Add(new UnitViewModel() { UnitType = UnitType.MM });
            this._SelectedUnit = Units[0];
        }

        /// <summary>
        /// The host's DialogOkEvent runs before the local OkHandler; either one is skipped when
        /// null, and IsRaiseEventNeeded is not checked here.
        /// </summary>
        private void OkCommandHandler()
        {
            if(DialogService.Instance.DialogOkEvent != null)
            {
                DialogService.Instance.DialogOkEvent();
            }

            if (OkHandler != null)
            {
                this.OkHandler();
            }
        }

        /// <summary>
        /// Mirrors OkCommandHandler: the host's DialogCancelEvent runs first, then CancelHandler.
        /// </summary>
        private void CancelCommandHandler()
        {
            if (DialogService.Instance.DialogCancelEvent != null)
            {
                DialogService.Instance.DialogCancelEvent();
            }

            if (CancelHandler != null)
            {
                CancelHandler();
            }
        }
    }
}
