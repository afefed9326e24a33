/*
 * Holds the checked state of one editor's size modifier symbols and reports each tick or untick to
 * DialogService.Instance.ModifierChangedEvent as an add or a remove, tagged upper or lower by
 * IsUpper. Each checkbox setter stores its value, raises PropertyChanged, then calls
 * UpdateSizeSymbolList. The mediator also drives the state. A tolerance mode message toggles
 * IsRange, which forces the SR symbol on or off. After OnLoaded, an update message for this
 * editor's side replaces the whole checked set through the ModifierUpdateFunc table. The length
 * text is forwarded through PortionLengthChangedEvent only when it is blank or numeric.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Messaging;
using System;
using System.Windows;
using SizeCommandViewControl.MvvmBase;
using System.Collections.Generic;
using SizeCommandViewControl.Helpers;
using SizeCommandViewControl.Services;
using SizeCommandViewControl;

namespace SizeCommandViewControl.ViewModels
{
    /// <summary>
    /// Each checkbox property below returns early when the value is unchanged, so PropertyChanged
    /// and the modifier event fire only on a real transition. IsSRChecked alone ignores the
    /// assigned value.
    /// </summary>
    public class SizeModifiersViewModel : NotifyPropertyObject
    {
        #region local variables

        /// <summary>
        /// Backing flags for the checkbox properties, one per SizeSymbol. All start false, so a new
        /// instance reports no symbols until a setter or UpdateModifiers changes them.
        /// </summary>
        private bool _IsGGChecked;
        private bool _IsGNChecked;
        private bool _IsGXChecked;
        private bool _IsLPChecked;
        private bool _IsLSChecked;
        private bool _IsCCChecked;
        private bool _IsCAChecked;
        private bool _IsCVChecked;

        /// <summary>
        /// Flags for the S-prefixed symbols. _IsSRChecked is written only by the IsSRChecked setter
        /// and is also read by the IsRange setter.
        /// </summary>
        private bool _IsSXChecked;
        private bool _IsSNChecked;
        private bool _IsSAChecked;
        private bool _IsSMChecked;
        private bool _IsSDChecked;
        private bool _IsSRChecked;

        /// <summary>
        /// Of these flags, only the Length one has a side effect beyond the event: clearing it
        /// empties the Length text.
        /// </summary>
        private bool _IsLengthChecked;
        private bool _IsBetweenChecked;
        private bool _IsEChecked;
        private bool _IsFChecked;
        private bool _IsACSChecked;
        private bool _IsSCSChecked;

        private bool _IsCTChecked;

        /// <summary>
        /// Selects which side this instance edits. It picks the mediator message that OnLoaded
        /// listens to, tags every ModifierChangedArg, stops SR from being ticked, and decides
        /// whether UpdateModifiers copies Length. It is a plain field with no change notification,
        /// so it must be set before OnLoaded runs.
        /// </summary>
        public bool IsUpper;
        /// <summary>
        /// Visibility's default value is Visible, so these three start visible until something
        /// assigns them.
        /// </summary>
        private System.Windows.Visibility _GeneralModifiersVisibility;
        private System.Windows.Visibility _BetweenSymbolVisibility;
        private System.Windows.Visibility _LengthSymbolVisibility;

        /// <summary>
        /// Length is forwarded to DialogService; BetweenFrom and BetweenTo are only stored and
        /// notified.
        /// </summary>
        private string _Length;
        private string _BetweenFrom;
        private string _BetweenTo;

        /// <summary>
        /// Set from the tolerance mode message; its setter reconciles the SR symbol whenever it
        /// changes.
        /// </summary>
        private bool _IsRange;

        #endregion // local variables

        #region constructors

        public SizeModifiersViewModel()
        {
            // Registered in the constructor, so mode changes are tracked from creation, before
            // OnLoaded. The payload is unboxed to ToleranceSpecificationMode, so a payload of
            // another type throws InvalidCastException here.
            DynamicViewModelBase.Mediator.Register(Messages.ToleranceSpecificationModeChanged, (i_O) =>
            {
                var mode = (ToleranceSpecificationMode)i_O;
                // Only SIZE_RANGE_MODE gives true. Any other mode clears IsRange, which in turn
                // unticks SR through the IsRange setter.
                IsRange = mode == ToleranceSpecificationMode.SIZE_RANGE_MODE;
            }, Cannoli.v5_0.Interfaces.Options.RecieveMissedNotifies);
        }
        #endregion // constructors

        #region properties

        public bool IsGGChecked
        {
            get
            {
                return _IsGGChecked;
            }
            set
            {
                if (_IsGGChecked != value)
                {
                    _IsGGChecked = value;
                    RaisePropertyChanged(() => IsGGChecked);
                    // The add or remove is sent after PropertyChanged. When the dialog has no
                    // handler or IsRaiseEventNeeded is false, the checkbox still changes but
                    // nothing is reported.
                    this.UpdateSizeSymbolList(_IsGGChecked, SizeSymbol.GG);
                }
            }
        }

        public bool IsGNChecked
        {
            get
            {
                return _IsGNChecked;
            }
            set
            {
                if (_IsGNChecked != value)
                {
                    _IsGNChecked = value;
                    RaisePropertyChanged(() => IsGNChecked);
                    this.UpdateSizeSymbolList(_IsGNChecked, SizeSymbol.GN);
                }
            }
        }

        public bool IsGXChecked
        {
            get
            {
                return _IsGXChecked;
            }
            set
            {
                if (_IsGXChecked != value)
                {
                    _IsGXChecked = value;
                    RaisePropertyChanged(() => IsGXChecked);
                    this.UpdateSizeSymbolList(_IsGXChecked, SizeSymbol.GX);
                }
            }
        }

        public bool IsLPChecked
        {
            get
            {
                return _IsLPChecked;
            }
            set
            {
                if (_IsLPChecked != value)
                {
                    _IsLPChecked = value;
                    RaisePropertyChanged(() => IsLPChecked);
                    this.UpdateSizeSymbolList(_IsLPChecked, SizeSymbol.LP);
                }
            }
        }

        public bool IsLSChecked
        {
            get
            {
                return _IsLSChecked;
            }
            set
            {
                if (_IsLSChecked != value)
                {
                    _IsLSChecked = value;
                    RaisePropertyChanged(() => IsLSChecked);
                    this.UpdateSizeSymbolList(_IsLSChecked, SizeSymbol.LS);
                }
            }
        }

        public bool IsCCChecked
        {
            get
            {
                return _IsCCChecked;
            }
            set
            {
                if (_IsCCChecked != value)
                {
                    _IsCCChecked = value;
                    RaisePropertyChanged(() => IsCCChecked);
                    this.UpdateSizeSymbolList(_IsCCChecked, SizeSymbol.CC);
                }
            }
        }

        public bool IsCAChecked
        {
            get
            {
                return _IsCAChecked;
            }
            set
            {
                if (_IsCAChecked != value)
                {
                    _IsCAChecked = value;
                    RaisePropertyChanged(() => IsCAChecked);
                    this.UpdateSizeSymbolList(_IsCAChecked, SizeSymbol.CA);
                }
            }
        }

        public bool IsCVChecked
        {
            get
            {
                return _IsCVChecked;
            }
            set
            {
                if (_IsCVChecked != value)
                {
                    _IsCVChecked = value;
                    RaisePropertyChanged(() => IsCVChecked);
                    this.UpdateSizeSymbolList(_IsCVChecked, SizeSymbol.CV);
                }
            }
        }

        public bool IsSXChecked
        {
            get
            {
                return _IsSXChecked;
            }
            set
            {
                if (_IsSXChecked != value)
                {
                    _IsSXChecked = value;
                    RaisePropertyChanged(() => IsSXChecked);
                    this.UpdateSizeSymbolList(_IsSXChecked, SizeSymbol.SX);
                }
            }
        }

        public bool IsSNChecked
        {
            get
            {
                return _IsSNChecked;
            }
            set
            {
                if (_IsSNChecked != value)
                {
                    _IsSNChecked = value;
                    RaisePropertyChanged(() => IsSNChecked);
                    this.UpdateSizeSymbolList(_IsSNChecked, SizeSymbol.SN);
                }
            }
        }

        public bool IsSAChecked
        {
            get
            {
                return _IsSAChecked;
            }
            set
            {
                if (_IsSAChecked != value)
                {
                    _IsSAChecked = value;
                    RaisePropertyChanged(() => IsSAChecked);
                    this.UpdateSizeSymbolList(_IsSAChecked, SizeSymbol.SA);
                }
            }
        }

        public bool IsSMChecked
        {
            get
            {
                return _IsSMChecked;
            }
            set
            {
                if (_IsSMChecked != value)
                {
                    _IsSMChecked = value;
                    RaisePropertyChanged(() => IsSMChecked);
                    this.UpdateSizeSymbolList(_IsSMChecked, SizeSymbol.SM);
                }
            }
        }

        public bool IsSDChecked
        {
            get
            {
                return _IsSDChecked;
            }
            set
            {
                if (_IsSDChecked != value)
                {
                    _IsSDChecked = value;
                    RaisePropertyChanged(() => IsSDChecked);
                    this.UpdateSizeSymbolList(_IsSDChecked, SizeSymbol.SD);
                }
            }
        }

        public bool IsSRChecked
        {
            get
            {
                return _IsSRChecked;
            }
            set
            {
                // The incoming value is ignored, because SR's state follows IsRange. In range mode
                // the setter can only tick SR; outside range mode it can only untick it. So
                // assigning false during range mode, or true outside it, leaves SR as it was.
                if (IsRange)
                {
                    // The upper editor never ticks SR here. For example, with IsRange true and
                    // IsUpper true, assigning true changes nothing and sends no event.
                    if (!_IsSRChecked && !IsUpper)
                    {
                        _IsSRChecked = true;
                        RaisePropertyChanged(() => IsSRChecked);
                        this.UpdateSizeSymbolList(_IsSRChecked, SizeSymbol.SR);
                    }
                }
                else
                {
                    // Clearing works on either side and reports a remove tagged by IsUpper.
                    if (_IsSRChecked)
                    {
                        _IsSRChecked = false;
                        RaisePropertyChanged(() => IsSRChecked);
                        this.UpdateSizeSymbolList(_IsSRChecked, SizeSymbol.SR);
                    }
                }
            }
        }

        public bool IsLengthChecked
        {
            get
            {
                return _IsLengthChecked;
            }
            set
            {
                if (_IsLengthChecked != value)
                {
                    _IsLengthChecked = value;
                    RaisePropertyChanged(() => IsLengthChecked);
                    this.UpdateSizeSymbolList(_IsLengthChecked, SizeSymbol.Length);
                    // Unticking also empties the length text through the Length setter. An empty
                    // string passes that setter's blank check, so PortionLengthChangedEvent can
                    // fire with an empty string right after the remove event.
                    if (!_IsLengthChecked)
                    {
                        Length = "";
                    }
                }
            }
        }

        public bool IsBetweenChecked
        {
            get
            {
                return _IsBetweenChecked;
            }
            set
            {
                if (_IsBetweenChecked != value)
                {
                    _IsBetweenChecked = value;
                    RaisePropertyChanged(() => IsBetweenChecked);
                    this.UpdateSizeSymbolList(_IsBetweenChecked, SizeSymbol.Between);
                }
            }
        }

        public bool IsEChecked
        {
            get
            {
                return _IsEChecked;
            }
            set
            {
                if (_IsEChecked != value)
                {
                    _IsEChecked = value;
                    RaisePropertyChanged(() => IsEChecked);
                    this.UpdateSizeSymbolList(_IsEChecked, SizeSymbol.E);
                }
            }
        }

        public bool IsFChecked
        {
            get
            {
                return _IsFChecked;
            }
            set
            {
                if (_IsFChecked != value)
                {
                    _IsFChecked = value;
                    RaisePropertyChanged(() => IsFChecked);
                    this.UpdateSizeSymbolList(_IsFChecked, SizeSymbol.F);
                }
            }
        }

        public bool IsACSChecked
        {
            get
            {
                return _IsACSChecked;
            }
            set
            {
                if (_IsACSChecked != value)
                {
                    _IsACSChecked = value;
                    RaisePropertyChanged(() => IsACSChecked);
                    this.UpdateSizeSymbolList(_IsACSChecked, SizeSymbol.ACS);
                }
            }
        }

        public bool IsSCSChecked
        {
            get
            {
                return _IsSCSChecked;
            }
            set
            {
                if (_IsSCSChecked != value)
                {
                    _IsSCSChecked = value;
                    RaisePropertyChanged(() => IsSCSChecked);
                    this.UpdateSizeSymbolList(_IsSCSChecked, SizeSymbol.SCS);
                }
            }
        }

        public bool IsCTChecked
        {
            get
            {
                return _IsCTChecked;
            }
            set
            {
                if (_IsCTChecked != value)
                {
                    _IsCTChecked = value;
                    RaisePropertyChanged(() => IsCTChecked);
                    this.UpdateSizeSymbolList(_IsCTChecked, SizeSymbol.CT);
                }
            }
        }              

        /// <summary>
        /// The three visibility properties only store the value and notify; they send no dialog
        /// event.
        /// </summary>
        public Visibility GeneralModifiersVisibility
        {
            get
            {
                return _GeneralModifiersVisibility;
            }
            set
            {
                if (_GeneralModifiersVisibility != value)
                {
                    _GeneralModifiersVisibility = value;
                    RaisePropertyChanged(() => GeneralModifiersVisibility);
                }
            }
        }               

        public Visibility BetweenSymbolVisibility
        {
            get
            {
                return _BetweenSymbolVisibility;
            }
            set
            {
                if (_BetweenSymbolVisibility != value)
                {
                    _BetweenSymbolVisibility = value;
                    RaisePropertyChanged(() => BetweenSymbolVisibility);
                }
            }
        }

        public Visibility LengthSymbolVisibility
        {
            get
            {
                return _LengthSymbolVisibility;
            }
            set
            {
                if (_LengthSymbolVisibility != value)
                {
                    _LengthSymbolVisibility = value;
                    RaisePropertyChanged(() => LengthSymbolVisibility);
                }
            }
        }

        public string Length
        {
            get
            {
                return _Length;
            }
            set
            {
                // String comparison is by value, so assigning the same text again sends nothing.
                if (_Length != value)
                {
                    _Length = value;
                    RaisePropertyChanged(() => Length);
                    // PropertyChanged is raised before these checks, so the text is stored and
                    // notified even when it is not forwarded.
                    if (DialogService.Instance.PortionLengthChangedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        // Only blank text (null, empty or whitespace) or text that IsDouble
                        // accepts is forwarded. Any other input is kept but the dialog is not told
                        // of it.
                        if(string.IsNullOrWhiteSpace(_Length) || _Length.IsDouble())
                            DialogService.Instance.PortionLengthChangedEvent(_Length);
                    }
                }
            }
        }

        /// <summary>
        /// Stored and notified only; unlike Length, it sends no dialog event.
        /// </summary>
        public string BetweenFrom
        {
            get
            {
                return _BetweenFrom;
            }
            set
            {
                if (_BetweenFrom != value)
                {
                    _BetweenFrom = value;
                    RaisePropertyChanged(() => BetweenFrom);
                }
            }
        }

        public string BetweenTo
        {
            get
            {
                return _BetweenTo;
            }
            set
            {
                if (_BetweenTo != value)
                {
                    _BetweenTo = value;
                    RaisePropertyChanged(() => BetweenTo);
                }
            }
        }

        #endregion // properties

        #region privates

        /// <summary>
        /// Turns a checkbox transition into a ModifierChangedArg: true becomes Add and false
        /// becomes Remove, with Upper or Lower read from IsUpper at call time. Both branches first
        /// check the handler for null and check IsRaiseEventNeeded, so if either check fails the
        /// call does nothing.
        /// </summary>
        private void UpdateSizeSymbolList(bool i_isChecked, SizeSymbol i_SizeSymbolType)
        {
            if(i_isChecked)
            {
                if (DialogService.Instance.ModifierChangedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                {
                    DialogService.Instance.ModifierChangedEvent(new ModifierChangedArg()
                    {
                        AddOrRemove = AddRemoveType.Add,
                        Modifier = i_SizeSymbolType,
                        UpperOrLower = IsUpper? UpperLowerType.Upper : UpperLowerType.Lower,
                    });
                }
            }
            else
            {
                if (DialogService.Instance.ModifierChangedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                {
                    DialogService.Instance.ModifierChangedEvent(new ModifierChangedArg()
                    {
                        AddOrRemove = AddRemoveType.Remove,
                        Modifier = i_SizeSymbolType,
                        UpperOrLower = IsUpper ? UpperLowerType.Upper : UpperLowerType.Lower,
                    });
                }
            }
        }

        #endregion // privates

        #region public proeprties

        public bool IsRange
        {
            get
            {
                return _IsRange;
            }
            set
            {
                // The field is set before SR is touched, because the IsSRChecked setter reads
                // IsRange to decide which way SR may move. The branches below aim to send exactly
                // one SR add or remove per change.
                if (_IsRange != value)
                {
                    _IsRange = value;
                    RaisePropertyChanged(() => IsRange);

                    if (_IsRange)
                    {
                        // SR is reconciled only inside this check. With no handler, or with
                        // IsRaiseEventNeeded false, IsRange changes but the SR checkbox keeps its
                        // state.
                        if (DialogService.Instance.ModifierChangedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                        {
                            // The setter below reports the add itself when it ticks SR.
                            if (IsUpper || _IsSRChecked)
                            DialogService.Instance.ModifierChangedEvent(new ModifierChangedArg()
                            {
                                AddOrRemove = AddRemoveType.Add,
                                Modifier = SizeSymbol.SR,
                                UpperOrLower = UpperLowerType.Lower
                            });

                            // Entering range mode, three cases. Lower editor with SR unticked: no
                            // explicit message; the setter ticks SR and sends Add SR Lower. Upper
                            // editor: the explicit Add SR Lower is sent and the setter leaves SR
                            // unticked. Lower editor with SR already ticked: the explicit add is
                            // sent and the setter changes nothing.
                            IsSRChecked = true;
                            // Raised even when the setter changed nothing, so the bound checkbox
                            // re-reads the value.
                            RaisePropertyChanged(() => IsSRChecked);
                        }
                    }
                    else
                    {
                        if (DialogService.Instance.ModifierChangedEvent != null && DialogService.Instance.IsRaiseEventNeeded)
                        {
                            // The setter below reports the removal itself when it clears SR.
                            if (!_IsSRChecked)
                            DialogService.Instance.ModifierChangedEvent(new ModifierChangedArg()
                            {
                                AddOrRemove = AddRemoveType.Remove,
                                Modifier = SizeSymbol.SR,
                                UpperOrLower = UpperLowerType.Lower
                            });

                            // Leaving range mode, two cases. If SR was ticked, the setter clears
                            // it and sends a Remove tagged by IsUpper. If it was not, only the
                            // explicit Remove SR Lower above is sent.
                            IsSRChecked = false;
                            RaisePropertyChanged(() => IsSRChecked);
                        }
                    }
                }
            }
        }

        #endregion // public proeprties

        #region methods        

        /// <summary>
        /// Subscribes to the update message for this instance's side, chosen by IsUpper.
        /// Registration is skipped when the mediator already reports the key as registered, by this
        /// or any other instance, so repeated loads add no second handler.
        /// </summary>
        public void OnLoaded()
        {
            if (IsUpper)
            {
                if (!DynamicViewModelBase.Mediator.IsKeyRegistered(Messages.UpdateUpperModifierEditor))
                    DynamicViewModelBase.Mediator.Register(Messages.UpdateUpperModifierEditor, UpdateUpperModifierEditor, Cannoli.v5_0.Interfaces.Options.RecieveMissedNotifies);
            }
            else
            {
                if (!DynamicViewModelBase.Mediator.IsKeyRegistered(Messages.UpdateLowerModifierEditor))
                    DynamicViewModelBase.Mediator.Register(Messages.UpdateLowerModifierEditor, UpdateLowerModifierEditor, Cannoli.v5_0.Interfaces.Options.RecieveMissedNotifies);
            }
        }

        public void OnUnLoaded()
        {
            // Drops the mediator registrations held for this instance; OnLoaded must run again
            // before update messages reach it.
            DynamicViewModelBase.Mediator.UnRegisterInstance(this);
        }

        /// <summary>
        /// The update is applied only when IsUpper is true. The holding pen for this message is
        /// emptied in either case.
        /// </summary>
        private void UpdateUpperModifierEditor(object i_Obj)
        {
            if (IsUpper)
            {
                UpdateModifiers(i_Obj);
            }

            DynamicViewModelBase.Mediator.EmptyHoldingPen(Messages.UpdateUpperModifierEditor);
        }

        /// <summary>
        /// Mirror of the upper handler: the update is applied only when IsUpper is false, and the
        /// pen is emptied regardless.
        /// </summary>
        private void UpdateLowerModifierEditor(object i_Obj)
        {
            if (!IsUpper)
            {
                UpdateModifiers(i_Obj);
            }

            DynamicViewModelBase.Mediator.EmptyHoldingPen(Messages.UpdateLowerModifierEditor);
        }

        private void UpdateModifiers(object i_Obj)
        {
            // A payload that is not an UpdateModidierArg yields null, and the method returns with
            // no state changed.
            var updateArg = i_Obj as UpdateModidierArg;

            if (updateArg == null)
            {
                return;
            }            
            
            // Set all symbols state
            foreach (var setSizeDialogSymbol in ModifierUpdateFunc.Values)
            {
                // Every mapped symbol is first set false, sending Remove for each one that was
                // ticked; then the listed ones are set true. For example, with GG and LP ticked
                // and an update listing LP and E, the reset pass sends Remove GG and Remove LP,
                // then Add LP and Add E follow, leaving LP and E ticked. SR goes through its own
                // setter, so it still follows IsRange, not the list.
                setSizeDialogSymbol(this, false);
            }

            foreach (var currSizeSymbol in updateArg.SizeSymbols)
            {
                // Symbols with no entry in the table are skipped. A symbol listed twice is set
                // only once, because the second assignment finds the value unchanged.
                if (ModifierUpdateFunc.ContainsKey(currSizeSymbol))
                {
                    ModifierUpdateFunc[currSizeSymbol](this, true);
                }
            }
            // Only the lower editor takes the length. If IsLengthChecked was ticked, the reset
            // already emptied Length, so this assignment can send a second
            // PortionLengthChangedEvent carrying the new text.
            if (!IsUpper)
                Length = updateArg.Length;
        }
        #endregion // methods

        #region static
        /// <summary>
        /// Maps each SizeSymbol to the setter of its checkbox property, one entry for each of the
        /// 21 checkbox properties, so UpdateModifiers can drive them by symbol. Because it calls
        /// the public setters, each assignment sends the same notifications and events as a user
        /// click. A new symbol property needs an entry here, or updates will never tick or reset
        /// it.
        /// </summary>
        private static readonly Dictionary<SizeSymbol, Action<SizeModifiersViewModel, bool>>
            ModifierUpdateFunc = new Dictionary<SizeSymbol, Action<SizeModifiersViewModel, bool>>()
        {
            { SizeSymbol.GN, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsGNChecked = isChecked },
            { SizeSymbol.GX, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsGXChecked = isChecked },
            { SizeSymbol.GG, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsGGChecked = isChecked },
            { SizeSymbol.LP, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsLPChecked = isChecked },
            { SizeSymbol.LS, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsLSChecked = isChecked },
            { SizeSymbol.CC, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsCCChecked = isChecked },
            { SizeSymbol.CA, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsCAChecked = isChecked },
            { SizeSymbol.CV, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsCVChecked = isChecked },
            { SizeSymbol.SX, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsSXChecked = isChecked },
            { SizeSymbol.SN, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsSNChecked = isChecked },
            { SizeSymbol.SA, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsSAChecked = isChecked },
            { SizeSymbol.SM, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsSMChecked = isChecked },
            { SizeSymbol.SD, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsSDChecked = isChecked },
            { SizeSymbol.SR, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsSRChecked = isChecked },
            { SizeSymbol.E, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsEChecked = isChecked },
            { SizeSymbol.ACS, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsACSChecked = isChecked },
            { SizeSymbol.SCS, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsSCSChecked = isChecked },
            { SizeSymbol.CT, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsCTChecked = isChecked },
            { SizeSymbol.F, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsFChecked = isChecked },
            { SizeSymbol.Length, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsLengthChecked = isChecked },
            { SizeSymbol.Between, (i_SizeModifiersViewModel, isChecked) => i_SizeModifiersViewModel.IsBetweenChecked = isChecked },
        };
        #endregion // static
    }
}
