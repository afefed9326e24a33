namespace LanreFen.BlueFire.Core.Math.Units
{
    /// <summary>
    /// How the unit system picks its units: Metric and Imperial set all of them, Custom lets each be set.
    /// </summary>
    public enum UnitMode
    {
        Metric,
        Imperial,
        Custom
    }

    /// <summary>
    /// The physical quantity of a value, as UnitSystem.Convert/ConvertBack take it.
    /// </summary>
    public enum UnitType
    {
        None,
        Length,
        Force,
        Velocity,
        Acceleration,
        Percentage,
        Angle,
        AngularVelocity,
        AngularAcceleration,
        Time,
        Mass,
        TorsionalElasticity,
        LinearElasticity,
        Temperature,
        Frequency,
        Pressure,
        Currency
    }

    // The first member of each enum is the metric unit, so a field left at its default is metric.
    public enum LengthUnits { Millimeter, Micrometer, Centimeter, Meter, Inch, Yards }

    public enum ForceUnits { Newton, MilliNewton, KiloNewton, MegaNewton }

    public enum VelocityUnits { MillimeterPerSecond, MeterPerSecond, KilometerPerHour, InchPerSecond, YardsPerSecond }

    public enum AccelerationUnits { MillimeterPerSecondSquare, MeterPerSecondSquare, KilometersPerHourSquare, InchPerSecondSquare, YardsPerSecondSquare }

    public enum PercentageUnits { Percent, NoUnit }

    public enum AngleUnits { Degree, Radian }

    public enum AngularVelocityUnits { DegreePerSecond, RadianPerSecond }

    public enum AngularAccelerationUnits { DegreePerSecondSquare, RadianPerSecondSquare }

    public enum TimeUnits { Second, Millisecond, Minute, Hour }

    public enum MassUnits { KiloGramm, Gramm }

    public enum TorsionalElasticityUnits { DegreePerNewtonMeter, RadianPerNewtonMeter }

    public enum LinearElasticityUnits { MillimeterPerNewtonMeter, MeterPerNewtonMeter, InchPerNewtonMeter }

    public enum TemperatureUnits { Celsisus, Fahrenheit, Kelvin }

    public enum FrequencyUnits { Hertz }

    public enum PressureUnits { Pascal }

    public enum CurrencyUnits { Euro, Dollar }
}
