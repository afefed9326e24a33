/*
 * Holds the current unit for each physical quantity and converts raw values into and out of those
 * units by delegating to the per-quantity converter classes. Mode works as a preset: Metric or
 * Imperial overwrites every unit field at once, while the individual unit setters only take effect
 * in Custom mode. Every accepted change raises UnitSystemChanged through a WeakEventManager so
 * dependents can refresh the values they display. Units exposes a lazily created shared instance,
 * and the public constructor also allows separate instances wherever an IUnitSystem is accepted.
 */
using System;
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Units
{
    /// <summary>
    /// Describes a unit system by holding the current unit for the length, force and mass.<br />
    /// You should use this unit system instead of individual units to altering all values (which might be effected otherwise).
    /// </summary>
    [Serializable]
    public sealed class UnitSystem : IUnitSystem
    {
        /// <summary>
        /// Starts at the enum's default value. The unit fields below come from their own
        /// initializers rather than from this mode's preset, and Mode's setter returns early for an
        /// unchanged value, so assigning the current mode never reapplies its preset.
        /// </summary>
        private UnitMode _mode;

        /// <summary>
        /// The initialized unit fields match the Metric preset, so a fresh instance shows metric
        /// units for these quantities before any mode is assigned.
        /// </summary>
        private LengthUnits _lengthUnit = LengthUnits.Millimeter;
        private ForceUnits _forceUnits = ForceUnits.Newton;
        /// <summary>
        /// Has no initializer, so it starts at its enum's default value until a preset or a
        /// Custom-mode assignment sets it. The same applies to the linear elasticity, temperature,
        /// frequency and pressure fields.
        /// </summary>
        private VelocityUnits _velocityUnit;
        private AccelerationUnits _accelerationUnit;
        private PercentageUnits _percentageUnit = PercentageUnits.Percent;
        private AngleUnits _angleUnit = AngleUnits.Degree;
        private AngularVelocityUnits _angularVelocityUnit = AngularVelocityUnits.DegreePerSecond;
        private AngularAccelerationUnits _angularAccelerationUnit = AngularAccelerationUnits.DegreePerSecondSquare;
        private TimeUnits _timeUnit = TimeUnits.Second;
        private MassUnits _massUnit = MassUnits.KiloGramm;
        private TorsionalElasticityUnits _torsionalElasticityUnit = TorsionalElasticityUnits.DegreePerNewtonMeter;
        private LinearElasticityUnits _linearElasticityUnit;
        private TemperatureUnits _temperatureUnit;
        private FrequencyUnits _frequencyUnit;
        private PressureUnits _pressureUnit;
        private CurrencyUnits _currencyUnit = CurrencyUnits.Euro;

        /// <summary>
        /// Backing field for the shared instance, created on first read of Units.
        /// </summary>
        private static UnitSystem _units;
        /// <summary>
        /// Subscriptions go to the WeakEventManager instead of a delegate field, so the event is
        /// raised only through that manager's Invoke, in Set, SetPreconditioned and the Mode
        /// setter.
        /// </summary>
        public event EventHandler UnitSystemChanged
        {
            add => _unitsChangedEventManager.AddListener(value);
            remove => _unitsChangedEventManager.RemoveListener(value);
        }

        /// <summary>
        /// Created together with the instance, so it already exists before any setter can try to
        /// raise a change.
        /// </summary>
        private readonly WeakEventManager _unitsChangedEventManager = new WeakEventManager();

        /// <summary>
        /// Gets the only instance of the unit system that is used for unit converting.
        /// </summary>
        public static UnitSystem Units => _units ?? (_units = new UnitSystem());
        
        /// <summary>
        /// Builds an instance that shares no state with Units and starts from the field
        /// initializers above.
        /// </summary>
        public UnitSystem() { }

        /// <summary>
        /// Gets or sets the unit mode that is used to convert the native values.
        /// </summary>
        public UnitMode Mode
        {
            get => _mode;
            set
            {
                // Set stores the new mode and already notifies listeners, before the unit fields
                // below change. Returning here when the mode is unchanged means the preset is not
                // rewritten and no second notification is sent.
                if (!Set(ref _mode, value)) return;
                // Fields are written directly rather than through SetPreconditioned, which would
                // refuse them outside Custom mode and raise one event per field. Custom has no
                // case, so switching to it keeps the current units and only unlocks the individual
                // setters. Example: going from Metric to Custom leaves LengthUnit at Millimeter,
                // and a later LengthUnit = Inch then sticks.
                switch (value)
                {
                    case UnitMode.Metric:
                        _lengthUnit = LengthUnits.Millimeter;
                        _forceUnits = ForceUnits.Newton;
                        _velocityUnit = VelocityUnits.MillimeterPerSecond;
                        _accelerationUnit = AccelerationUnits.MillimeterPerSecondSquare;
                        _percentageUnit = PercentageUnits.Percent;
                        _angleUnit = AngleUnits.Degree;
                        _angularVelocityUnit = AngularVelocityUnits.DegreePerSecond;
                        _angularAccelerationUnit = AngularAccelerationUnits.DegreePerSecondSquare;
                        _timeUnit = TimeUnits.Second;
                        _massUnit = MassUnits.KiloGramm;
                        _torsionalElasticityUnit = TorsionalElasticityUnits.DegreePerNewtonMeter;
                        _linearElasticityUnit = LinearElasticityUnits.MillimeterPerNewtonMeter;
                        _temperatureUnit = TemperatureUnits.Celsisus;
                        _frequencyUnit = FrequencyUnits.Hertz;
                        _pressureUnit = PressureUnits.Pascal;
                        _currencyUnit = CurrencyUnits.Euro;
                        break;
                    // Imperial differs from Metric only in length, velocity, acceleration,
                    // temperature and currency. Force, mass, angles, elasticity, frequency,
                    // pressure and the remaining units keep their metric choices.
                    case UnitMode.Imperial:
                        _lengthUnit = LengthUnits.Inch;
                        _forceUnits = ForceUnits.Newton;
                        _velocityUnit = VelocityUnits.InchPerSecond;
                        _accelerationUnit = AccelerationUnits.InchPerSecondSquare;
                        _percentageUnit = PercentageUnits.Percent;
                        _angleUnit = AngleUnits.Degree;
                        _angularVelocityUnit = AngularVelocityUnits.DegreePerSecond;
                        _angularAccelerationUnit = AngularAccelerationUnits.DegreePerSecondSquare;
                        _timeUnit = TimeUnits.Second;
                        _massUnit = MassUnits.KiloGramm;
                        _torsionalElasticityUnit = TorsionalElasticityUnits.DegreePerNewtonMeter;
                        _linearElasticityUnit = LinearElasticityUnits.MillimeterPerNewtonMeter;
                        _temperatureUnit = TemperatureUnits.Fahrenheit;
                        _frequencyUnit = FrequencyUnits.Hertz;
                        _pressureUnit = PressureUnits.Pascal;
                        _currencyUnit = CurrencyUnits.Dollar;
                        break;
                }
                // Second notification, sent after every field is updated, so listeners that read
                // the unit properties see the complete preset.
                _unitsChangedEventManager?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Gets or sets the unit to use for lengths.
        /// </summary>
        public LengthUnits LengthUnit {
            get => _lengthUnit;
            // The setter discards SetPreconditioned's result, so outside Custom mode an assignment
            // is dropped silently and the getter keeps returning the preset unit. Example: in
            // Metric mode, LengthUnit = Inch leaves LengthUnit at Millimeter. The same rule holds
            // for every unit property below.
            set => SetPreconditioned(ref _lengthUnit, value, Mode == UnitMode.Custom);
        }
        
        /// <summary>
        /// Gets or sets the unit to use for forces.
        /// </summary>
        public ForceUnits ForceUnit {
            get => _forceUnits;
            set => SetPreconditioned(ref _forceUnits, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for velocities.
        /// </summary>
        public VelocityUnits VelocityUnit {
            get => _velocityUnit;
            // Velocity.Value converts its stored millimeters per second with the VelocityUnit of
            // its unit system, so changing this unit changes the number Value reports, not the
            // stored raw value.
            set => SetPreconditioned(ref _velocityUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for accelerations.
        /// </summary>
        public AccelerationUnits AccelerationUnit {
            get => _accelerationUnit;
            set => SetPreconditioned(ref _accelerationUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for percentages.
        /// </summary>
        public PercentageUnits PercentageUnit {
            get => _percentageUnit;
            set => SetPreconditioned(ref _percentageUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for angles.
        /// </summary>
        public AngleUnits AngleUnit {
            get => _angleUnit;
            set => SetPreconditioned(ref _angleUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for angular velocities.
        /// </summary>
        public AngularVelocityUnits AngularVelocityUnit {
            get => _angularVelocityUnit;
            set => SetPreconditioned(ref _angularVelocityUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for angular accelerations.
        /// </summary>
        public AngularAccelerationUnits AngularAccelerationUnit {
            get => _angularAccelerationUnit;
            set => SetPreconditioned(ref _angularAccelerationUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for times.
        /// </summary>
        public TimeUnits TimeUnit {
            get => _timeUnit;
            set => SetPreconditioned(ref _timeUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for masses.
        /// </summary>
        public MassUnits MassUnit {
            get => _massUnit;
            set => SetPreconditioned(ref _massUnit, value, Mode == UnitMode.Custom);
        }
        
        /// <summary>
        /// Gets or sets the unit to use for torsional elasticity.
        /// </summary>
        public TorsionalElasticityUnits TorsionalElasticityUnit
        {
            get => _torsionalElasticityUnit;
            // TorsionalElasticity.Value likewise reads this unit when converting its stored
            // radians per newton meter. In either preset this is DegreePerNewtonMeter, so presets
            // report degrees.
            set => SetPreconditioned(ref _torsionalElasticityUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for linear elasticity
        /// </summary>
        public LinearElasticityUnits LinearElasticityUnit {
            get => _linearElasticityUnit;
            set => SetPreconditioned(ref _linearElasticityUnit, value, Mode == UnitMode.Custom);
        }
        
        /// <summary>
        /// Gets or sets the unit to use for temperature.
        /// </summary>
        public TemperatureUnits TemperatureUnit {
            get => _temperatureUnit;
            set => SetPreconditioned(ref _temperatureUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for frequency.
        /// </summary>
        public FrequencyUnits FrequencyUnit {
            get => _frequencyUnit;
            set => SetPreconditioned(ref _frequencyUnit, value, Mode == UnitMode.Custom);
        }

        /// <summary>
        /// Gets or sets the unit to use for the pressure.
        /// </summary>
        public PressureUnits PressureUnit {
            get => _pressureUnit;
            set => SetPreconditioned(ref _pressureUnit, value, Mode == UnitMode.Custom);
        }
        
        /// <summary>
        /// Gets or sets the unit to use for the currency.
        /// </summary>
        public CurrencyUnits CurrencyUnit {
            get => _currencyUnit;
            set => SetPreconditioned(ref _currencyUnit, value, Mode == UnitMode.Custom);
        }

        // Utilities, Setters
        private bool Set<T>(ref T field, T value)
        {
            // The equality check suppresses both the write and the event when the value is
            // unchanged. The null test only matters for reference types, because enum values are
            // never null.
            if (field != null && field.Equals(value)) return false;
            field = value;
            // Listeners are notified after the field is written, so a handler that reads the
            // property sees the new value.
            _unitsChangedEventManager?.Invoke(this, EventArgs.Empty);
            return true;
        }

        private bool SetPreconditioned<T>(ref T field, T value, bool predcondition)
        {
            // A refused assignment returns false without writing or notifying; callers in this
            // class ignore that result.
            if (!predcondition) return false;
            if (field != null && field.Equals(value)) return false;
            field = value;
            _unitsChangedEventManager?.Invoke(this, EventArgs.Empty);
            return true;
        }

        // IUnitSystem Methods
        public double Convert(double value, UnitType type)
        {
            // Converts a raw base value into the unit currently selected for the quantity. The
            // properties are read on every call, so the result follows the latest Mode or Custom
            // change. Example: for UnitType.Velocity with VelocityUnit InchPerSecond, 254 becomes
            // 10. UnitType.None and unknown types return the value unchanged.
            switch (type)
            {
                case UnitType.Length: return LengthUnitConverter.Convert(value, LengthUnit);
                case UnitType.Force: return ForceUnitConverter.Convert(value, ForceUnit);
                case UnitType.Velocity: return VelocityUnitConverter.Convert(value, VelocityUnit);
                case UnitType.Acceleration: return AccelerationUnitConverter.Convert(value, AccelerationUnit);
                case UnitType.Percentage: return PercentageUnitConverter.Convert(value, PercentageUnit);
                case UnitType.Angle: return AngleUnitConverter.Convert(value, AngleUnit);
                case UnitType.AngularVelocity: return AngularVelocityUnitConverter.Convert(value, AngularVelocityUnit);
                case UnitType.AngularAcceleration: return AngularAccelerationUnitConverter.Convert(value, AngularAccelerationUnit);
                case UnitType.Time: return TimeUnitConverter.Convert(value, TimeUnit);
                case UnitType.Mass: return MassUnitConverter.Convert(value, MassUnit);
                case UnitType.TorsionalElasticity: return TorsionalElasticityUnitConverter.Convert(value, TorsionalElasticityUnit);
                case UnitType.LinearElasticity: return LinearElasticityUnitConverter.Convert(value, LinearElasticityUnit);
                case UnitType.Temperature: return TemperatureUnitConverter.Convert(value, TemperatureUnit);
                case UnitType.Frequency: return FrequencyUnitConverter.Convert(value, FrequencyUnit);
                case UnitType.Pressure: return PressureUnitConverter.Convert(value, PressureUnit);
                case UnitType.Currency: return CurrencyUnitConverter.Convert(value, CurrencyUnit);
                case UnitType.None:
                default: return value;
            }
        }

        /// <summary>
        /// Inverse of Convert: turns a value expressed in the current unit back into the raw base
        /// value. Example: 10 with InchPerSecond gives 254 again. None and unknown types pass
        /// through unchanged.
        /// </summary>
        public double ConvertBack(double value, UnitType type)
        {
            switch (type)
            {
                case UnitType.Length: return LengthUnitConverter.ConvertBack(value, LengthUnit);
                case UnitType.Force: return ForceUnitConverter.ConvertBack(value, ForceUnit);
                case UnitType.Velocity: return VelocityUnitConverter.ConvertBack(value, VelocityUnit);
                case UnitType.Acceleration: return AccelerationUnitConverter.ConvertBack(value, AccelerationUnit);
                case UnitType.Percentage: return PercentageUnitConverter.ConvertBack(value, PercentageUnit);
                case UnitType.Angle: return AngleUnitConverter.ConvertBack(value, AngleUnit);
                case UnitType.AngularVelocity: return AngularVelocityUnitConverter.ConvertBack(value, AngularVelocityUnit);
                case UnitType.AngularAcceleration: return AngularAccelerationUnitConverter.ConvertBack(value, AngularAccelerationUnit);
                case UnitType.Time: return TimeUnitConverter.ConvertBack(value, TimeUnit);
                case UnitType.Mass: return MassUnitConverter.ConvertBack(value, MassUnit);
                case UnitType.TorsionalElasticity: return TorsionalElasticityUnitConverter.ConvertBack(value, TorsionalElasticityUnit);
                case UnitType.LinearElasticity: return LinearElasticityUnitConverter.ConvertBack(value, LinearElasticityUnit);
                case UnitType.Temperature: return TemperatureUnitConverter.ConvertBack(value, TemperatureUnit);
                case UnitType.Frequency: return FrequencyUnitConverter.ConvertBack(value, FrequencyUnit);
                case UnitType.Pressure: return PressureUnitConverter.ConvertBack(value, PressureUnit);
                case UnitType.Currency: return CurrencyUnitConverter.ConvertBack(value, CurrencyUnit);
                case UnitType.None:
                default: return value;
            }
        }

        /// <summary>
        /// Returns the bracketed label of the unit in use for the quantity. None and unknown types
        /// give an empty string rather than a label.
        /// </summary>
        public string GetIdentifier(UnitType type)
        {
            switch (type)
            {
                case UnitType.None: return string.Empty;
                case UnitType.Length: return LengthUnitConverter.GetIdentifier(LengthUnit);
                case UnitType.Force: return ForceUnitConverter.GetIdentifier(ForceUnit);
                case UnitType.Velocity: return VelocityUnitConverter.GetIdentifier(VelocityUnit);
                case UnitType.Acceleration: return AccelerationUnitConverter.GetIdentifier(AccelerationUnit);
                case UnitType.Percentage: return PercentageUnitConverter.GetIdentifier(PercentageUnit);
                case UnitType.Angle: return AngleUnitConverter.GetIdentifier(AngleUnit);
                case UnitType.AngularVelocity: return AngularVelocityUnitConverter.GetIdentifier(AngularVelocityUnit);
                case UnitType.AngularAcceleration: return AngularAccelerationUnitConverter.GetIdentifier(AngularAccelerationUnit);
                case UnitType.Time: return TimeUnitConverter.GetIdentifier(TimeUnit);
                case UnitType.Mass: return MassUnitConverter.GetIdentifier(MassUnit);
                case UnitType.TorsionalElasticity: return TorsionalElasticityUnitConverter.GetIdentifier(TorsionalElasticityUnit);
                case UnitType.LinearElasticity: return LinearElasticityUnitConverter.GetIdentifier(LinearElasticityUnit);
                case UnitType.Temperature: return TemperatureUnitConverter.GetIdentifier(TemperatureUnit);
                case UnitType.Frequency: return FrequencyUnitConverter.GetIdentifier(FrequencyUnit);
                case UnitType.Pressure: return PressureUnitConverter.GetIdentifier(PressureUnit);
                case UnitType.Currency: return CurrencyUnitConverter.GetIdentifier(CurrencyUnit);
                default: return string.Empty;
            }
        }

        /// <summary>
        /// Reports the label a preset would use, without reading or changing this instance's unit
        /// fields. Only Metric selects the metric branch, so Imperial and Custom both get the inch,
        /// Fahrenheit and Dollar labels. Quantities that are the same in both presets ignore mode
        /// entirely.
        /// </summary>
        public string GetIdentifier(UnitType type, UnitMode mode)
        {
            switch (type)
            {
                case UnitType.None: return string.Empty;
                case UnitType.Length:
                    return LengthUnitConverter.GetIdentifier(mode == UnitMode.Metric
                        ? LengthUnits.Millimeter
                        : LengthUnits.Inch);
                // Force is Newton in both presets, so mode is not consulted for it.
                case UnitType.Force: return ForceUnitConverter.GetIdentifier(ForceUnits.Newton);
                case UnitType.Velocity:
                    return VelocityUnitConverter.GetIdentifier(
                        mode == UnitMode.Metric ? VelocityUnits.MillimeterPerSecond : VelocityUnits.InchPerSecond);
                case UnitType.Acceleration:
                    return AccelerationUnitConverter.GetIdentifier(mode == UnitMode.Metric
                        ? AccelerationUnits.MillimeterPerSecondSquare
                        : AccelerationUnits.InchPerSecondSquare);
                case UnitType.Percentage: return PercentageUnitConverter.GetIdentifier(PercentageUnits.Percent);
                case UnitType.Angle: return AngleUnitConverter.GetIdentifier(AngleUnits.Degree);
                case UnitType.AngularVelocity:
                    return AngularVelocityUnitConverter.GetIdentifier(AngularVelocityUnits.DegreePerSecond);
                case UnitType.AngularAcceleration:
                    return AngularAccelerationUnitConverter.GetIdentifier(AngularAccelerationUnits
                        .DegreePerSecondSquare);
                case UnitType.Time: return TimeUnitConverter.GetIdentifier(TimeUnits.Second);
                case UnitType.Mass: return MassUnitConverter.GetIdentifier(MassUnits.KiloGramm);
                case UnitType.TorsionalElasticity:
                    return TorsionalElasticityUnitConverter.GetIdentifier(TorsionalElasticityUnits
                        .DegreePerNewtonMeter);
                case UnitType.LinearElasticity:
                    return LinearElasticityUnitConverter.GetIdentifier(LinearElasticityUnits.MillimeterPerNewtonMeter);
                case UnitType.Temperature:
                    return TemperatureUnitConverter.GetIdentifier(mode == UnitMode.Metric
                        ? TemperatureUnits.Celsisus
                        : TemperatureUnits.Fahrenheit);
                case UnitType.Frequency: return FrequencyUnitConverter.GetIdentifier(FrequencyUnits.Hertz);
                case UnitType.Pressure: return PressureUnitConverter.GetIdentifier(PressureUnits.Pascal);
                case UnitType.Currency:
                    return CurrencyUnitConverter.GetIdentifier(mode == UnitMode.Metric
                        ? CurrencyUnits.Euro
                        : CurrencyUnits.Dollar);
                default: return string.Empty;
            }
        }
    }
}
