/*
 * Current unit per physical quantity, from length and force to pressure and currency, plus a
 * UnitMode. All of these are settable, and an event reports changes to them. Convert and
 * ConvertBack take a double and a UnitType, one for each direction of conversion.
 */
using System;
using LanreFen.BlueFire.Core.Math.Units;

namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IUnitSystem
    {
        /// <summary>
        /// Plain EventHandler, so handlers get no details of what changed and must read the unit
        /// properties again.
        /// </summary>
        event EventHandler UnitSystemChanged;

        UnitMode Mode { get; set; }

        LengthUnits LengthUnit { get; set; }

        ForceUnits ForceUnit { get; set; }

        VelocityUnits VelocityUnit { get; set; }

        AccelerationUnits AccelerationUnit { get; set; }

        PercentageUnits PercentageUnit { get; set; }

        AngleUnits AngleUnit { get; set; }

        AngularVelocityUnits AngularVelocityUnit { get; set; }

        AngularAccelerationUnits AngularAccelerationUnit { get; set; }

        TimeUnits TimeUnit { get; set; }

        MassUnits MassUnit { get; set; }

        TorsionalElasticityUnits TorsionalElasticityUnit { get; set; }

        LinearElasticityUnits LinearElasticityUnit { get; set; }

        TemperatureUnits TemperatureUnit { get; set; }

        FrequencyUnits FrequencyUnit { get; set; }

        PressureUnits PressureUnit { get; set; }

        CurrencyUnits CurrencyUnit { get; set; }

        double Convert(double value, UnitType type);

        double ConvertBack(double value, UnitType type);
    }
}
