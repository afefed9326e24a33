/*
 * Holds the editable values behind a size-tolerance preview and the flags that decide which symbol
 * is shown. Those values are the nominal, the upper and lower limits with their signs, the range
 * limit, the tolerance code and the ISO code. Each setter notifies bindings only when the value
 * actually changes. The numeric fields then forward blank or IsDouble text to the matching
 * DialogService event, but only while that event has a handler and IsRaiseEventNeeded is true. The
 * constructor subscribes to the shared mediator, so mode and standard changes broadcast by
 * ToleranceCommandViewModel switch IsRange and IsToleranceCodeMode here, while IsRange, SizeShape
 * and HasDiameter together derive ShowDiameter and ShowSphere.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using PcDmisShared.Properties;
using SizeCommandViewControl.Helpers;
using SizeCommandViewControl.MvvmBase;
using SizeCommandViewControl.Services;
using System;
using System.Globalization;

namespace SizeCommandViewControl.ViewModels
{
    public class SizePreviewViewModel : NotifyPropertyObject
    {
        public bool _IsMultipleFeature;
        private string _UpperLimit;
        private string _LowerLimit;
        private string _Nominal;

        private SignType _UpperSign;
        private SignType _LowerSign;

        private bool _HasDiameter;
        private bool _ShowDiameter;
        private bool _ShowSphere;

        private SizeShape _SizeShape;

        private bool _IsRange;

        private bool _IsToleranceCodeMode;
        private string _ToleranceCode;

        private string _ISOCode;

        private string _RangeLimit;

        public SizePreviewViewModel()
        {
            // The registrations live on the static mediator and capture this instance, so every
            // constructed preview keeps reacting to these messages. The payload is cast directly,
            // so a message carrying another type throws InvalidCastException. DEVIATION_LIMIT_MODE
            // maps to both flags false. SIZE_RANGE_MODE turns on IsRange, whose setter also hides
            // the diameter and sphere symbols.
            DynamicViewModelBase.Mediator.Register(Messages.ToleranceSpecificationModeChanged, new Action<object>(i_O =>
            {
                var mode = (ToleranceSpecificationMode)i_O;
                IsRange = (mode == ToleranceSpecificationMode.SIZE_RANGE_MODE);
                IsToleranceCodeMode = (mode == ToleranceSpecificationMode.TOLERANCE_CODE_MODE);
            }));
            // Any standard change, whichever standard is picked, returns the preview to
            // deviation-limit display by clearing both mode flags; the standard in the payload is
            // not consulted.
            DynamicViewModelBase.Mediator.Register(Messages.StandardChanged, new Action<object>(i_O =>
            {
                var e = (StandardType)i_O;
                IsRange = false;
                IsToleranceCodeMode = false;
            }));
        }


        public bool IsMultipleFeature
        {
            get { return this._IsMultipleFeature; }
            set
            {
                if (this._IsMultipleFeature != value)
                {
                    this._IsMultipleFeature = value;
                    this.RaisePropertyChanged(() => IsMultipleFeature);
                }
            }
        }


        /// <summary>
        /// Bindings are notified before the external event. The event side is filtered: text that
        /// is neither blank nor passes IsDouble stays in the preview but is not forwarded, so the
        /// host only receives empty or numeric tolerances. Assigning the same string again does
        /// nothing.
        /// </summary>
        public string UpperLimit
        {
            get
            {
                return this._UpperLimit;
            }
            set
            {
                if (this._UpperLimit != value)
                {
                    this._UpperLimit = value;
                    this.RaisePropertyChanged(() => this.UpperLimit);
                    if(DialogService.Instance.ToleranceChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        if(string.IsNullOrWhiteSpace(_UpperLimit)
                            || _UpperLimit.IsDouble())
                        {
                            DialogService.Instance.ToleranceChangedEvent(new ToleranceChangedArg
                            {
                                Tolerance = _UpperLimit,
                                UpperOrLower = UpperLowerType.Upper,
                            });
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as UpperLimit, tagged UpperLowerType.Lower so the host can tell the two sides
        /// apart.
        /// </summary>
        public string LowerLimit
        {
            get { return _LowerLimit; }
            set
            {
                if (value != _LowerLimit)
                {
                    _LowerLimit = value;
                    RaisePropertyChanged(() => LowerLimit);
                    if (DialogService.Instance.ToleranceChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        if (string.IsNullOrWhiteSpace(_LowerLimit)
                            || _LowerLimit.IsDouble())
                        {
                            DialogService.Instance.ToleranceChangedEvent(new ToleranceChangedArg
                            {
                                Tolerance = _LowerLimit,
                                UpperOrLower = UpperLowerType.Lower,
                            });
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Forwarded through SizeNominalChangedEvent as raw text under the same blank-or-numeric
        /// filter; no sign handling applies to the nominal.
        /// </summary>
        public string Nominal
        {
            get
            {
                return _Nominal;
            }
            set
            {
                if (_Nominal != value)
                {
                    _Nominal = value;
                    RaisePropertyChanged(() => Nominal);
                    if (DialogService.Instance.SizeNominalChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        if (string.IsNullOrWhiteSpace(_Nominal)
                            || _Nominal.IsDouble())
                        {
                            DialogService.Instance.SizeNominalChangedEvent(_Nominal);
                        }
                    }
                }
            }
        }

        public SignType UpperSign
        {
            get
            {
                return this._UpperSign;
            }
            set
            {
                if (this._UpperSign != value)
                {
                    this._UpperSign = value;
                    this.RaisePropertyChanged(() => this.UpperSign);
                }
            }
        }

        public SignType LowerSign
        {
            get { return this._LowerSign; }
            set
            {
                if (this._LowerSign != value)
                {
                    this._LowerSign = value;
                    this.RaisePropertyChanged(() => this.LowerSign);
                }
            }
        }

        /// <summary>
        /// Each change recomputes ShowDiameter from the shape and the range mode: it is true only
        /// when SizeShape is Diameter and IsRange is false, and false otherwise. ShowDiameter is
        /// updated before HasDiameter's own notification, so listeners of HasDiameter already see
        /// the new ShowDiameter.
        /// </summary>
        public bool HasDiameter
        {
            get { return this._HasDiameter; }
            set
            {
                if (this._HasDiameter != value)
                {
                    this._HasDiameter = value;
                    if (SizeShape == SizeShape.Diameter)
                    {
                        this.ShowDiameter = (!IsRange);
                    }
                    else
                    {
                        this.ShowDiameter = false;
                    }
                    this.RaisePropertyChanged(() => this.HasDiameter);
                }
            }
        }

        public bool ShowDiameter
        {
            get { return this._ShowDiameter; }
            set
            {
                if (this._ShowDiameter != value)
                {
                    this._ShowDiameter = value;
                    this.RaisePropertyChanged(() => this.ShowDiameter);
                }
            }
        }

        public bool ShowSphere
        {
            get { return this._ShowSphere; }
            set
            {
                if (this._ShowSphere != value)
                {
                    this._ShowSphere = value;
                    this.RaisePropertyChanged(() => this.ShowSphere);
                }
            }
        }

        /// <summary>
        /// Assigns without an equality check and raises no notification for SizeShape itself. Every
        /// assignment recomputes the symbol flags, so a view learns of the change through
        /// ShowDiameter and ShowSphere. In range mode both stay hidden; otherwise only the symbol
        /// matching the shape shows. For example, Sphere gives ShowDiameter false and ShowSphere
        /// true.
        /// </summary>
        public SizeShape SizeShape
        {
            get { return this._SizeShape; }
            set
            {
                this._SizeShape = value;
                if (IsRange)
                {
                    ShowDiameter = ShowSphere = false;
                }
                else
                {
                    ShowDiameter = _SizeShape == ViewModels.SizeShape.Diameter;
                    ShowSphere = _SizeShape == ViewModels.SizeShape.Sphere;
                }
            }
        }

        /// <summary>
        /// Turning range mode on hides both symbols. Turning it off restores the diameter symbol
        /// from HasDiameter and the sphere symbol from SizeShape. The flags are written after the
        /// field, so they read the new IsRange.
        /// </summary>
        public bool IsRange
        {
            get
            {
                return this._IsRange;
            }
            set
            {
                if (this._IsRange != value)
                {
                    this._IsRange = value;
                    ShowDiameter = !IsRange && HasDiameter;
                    ShowSphere = !IsRange && SizeShape == SizeShape.Sphere;
                    this.RaisePropertyChanged(() => this.IsRange);
                }
            }
        }

        public bool IsToleranceCodeMode
        {
            get
            {
                return this._IsToleranceCodeMode;
            }
            set
            {
                if (this._IsToleranceCodeMode != value)
                {
                    this._IsToleranceCodeMode = value;
                    this.RaisePropertyChanged(() => this.IsToleranceCodeMode);
                }
            }
        }

        /// <summary>
        /// Unlike the numeric fields, any text, including non-numeric codes, is forwarded to
        /// ToleranceCodeChangedEvent.
        /// </summary>
        public string ToleranceCode
        {
            get { return _ToleranceCode; }
            set
            {
                if (value != _ToleranceCode)
                {
                    _ToleranceCode = value;
                    RaisePropertyChanged(() => ToleranceCode);
                    if (DialogService.Instance.ToleranceCodeChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        DialogService.Instance.ToleranceCodeChangedEvent(ToleranceCode);
                    }
                }
            }
        }

        /// <summary>
        /// Display only: changes notify bindings but are not sent to DialogService.
        /// </summary>
        public string ISOCode
        {
            get { return _ISOCode; }
            set
            {
                if (value != _ISOCode)
                {
                    _ISOCode = value;
                    RaisePropertyChanged(() => ISOCode);
                }
            }
        }

        /// <summary>
        /// Forwarded through SizeRangeLimitChangedEvent under the same blank-or-numeric filter as
        /// the limits.
        /// </summary>
        public string RangeLimit
        {
            get { return _RangeLimit; }
            set
            {
                if (this._RangeLimit != value)
                {
                    this._RangeLimit = value;
                    this.RaisePropertyChanged(() => this.RangeLimit);
                    if (DialogService.Instance.SizeRangeLimitChangedEvent != null
                        && DialogService.Instance.IsRaiseEventNeeded)
                    {
                        if (string.IsNullOrWhiteSpace(_RangeLimit)
                            || _RangeLimit.IsDouble())
                        {
                            DialogService.Instance.SizeRangeLimitChangedEvent(_RangeLimit);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Splits signed text into a magnitude and a sign. Null input changes nothing; non-numeric
        /// input clears the limit and the sign. Example: "-0.05" gives LowerLimit "0.05" with
        /// SignType.Minus, and "0.05" gives SignType.Empty.
        /// </summary>
        public void SetLowerLimit(string lowerLimit)
        {
            if (lowerLimit == null)
            {
                return;
            }

            // The magnitude is re-rendered with the invariant culture, so the stored text uses a
            // period as the decimal separator whatever the UI culture is, and it follows double
            // formatting rather than the typed form. Non-numeric input becomes null, which passes
            // the setter's blank filter and is forwarded as a cleared tolerance. Because this goes
            // through the LowerLimit setter, ToleranceChangedEvent can fire here, before LowerSign
            // is updated.
            this.LowerLimit = lowerLimit.IsDouble() ? Math.Abs(lowerLimit.ToDouble()).ToString(CultureInfo.InvariantCulture) : null;

            // The sign is read from the original text, not from the parsed number. A cleared limit
            // always gets SignType.Empty, so a sign never exists without a magnitude.
            this.LowerSign = this.LowerLimit == null
                ? SignType.Empty
                : lowerLimit.StartsWith("+")
                    ? SignType.Plus
                    : lowerLimit.StartsWith("-")
                        ? SignType.Minus
                        : SignType.Empty;
        }

        /// <summary>
        /// Upper-side counterpart of SetLowerLimit with the same rules. Null input is ignored and
        /// non-numeric input clears both UpperLimit and UpperSign. The limit is stored before the
        /// sign, so any ToleranceChangedEvent fires before UpperSign changes.
        /// </summary>
        public void SetUpperLimit(string upperLimit)
        {
            if (upperLimit == null)
            {
                return;
            }

            this.UpperLimit = upperLimit.IsDouble() ? Math.Abs(upperLimit.ToDouble()).ToString(CultureInfo.InvariantCulture) : null;

            this.UpperSign = this.UpperLimit == null
                ? SignType.Empty
                : upperLimit.StartsWith("+")
                    ? SignType.Plus
                    : upperLimit.StartsWith("-")
                        ? SignType.Minus
                        : SignType.Empty;
        }
    }


}
