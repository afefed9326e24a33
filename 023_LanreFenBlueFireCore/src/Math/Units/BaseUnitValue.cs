/*
 * Base for unit-aware values. It keeps the raw number and an optional unit system, and leaves the
 * raw-to-display conversion and label to each subclass.
 */
using System;
using System.Globalization;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Units;

[Serializable]
public abstract class BaseUnitValue: IUnitValue
{
    protected double _rawValue;
    
    /// <summary>
    /// Stays null when the one-argument constructor is used.
    /// </summary>
    private readonly IUnitSystem _unitSystem;

    protected BaseUnitValue(double rawValue)
    {
        _rawValue = rawValue;
    }

    protected BaseUnitValue(double rawValue, IUnitSystem system)
    {
        _rawValue = rawValue;
        _unitSystem = system;
    }
    
    public abstract double Value { get; set; }
    public abstract string Unit { get; }

    public override string ToString()
    {
        return Value.ToString(CultureInfo.InvariantCulture);
    }

    /// <summary>
    /// Read on every access, so objects without their own system follow later changes to
    /// UnitSystem.Units.
    /// </summary>
    protected IUnitSystem Units => _unitSystem ?? UnitSystem.Units;

    public double RawValue => _rawValue;
}
