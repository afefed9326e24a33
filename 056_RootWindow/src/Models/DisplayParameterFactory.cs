/*
 * Maps the DataType of a ParameterData to the matching RootWindow display parameter class and
 * hands the data to that class's constructor.
 */
using System;

namespace Models
{
    public static class DisplayParameterFactory
    {
        public static RootWindow.Models.DisplayParameter Create(ConfigServerInterface.ParameterData data)
        {
            switch (data.DataType)
            {
                case EnumTypes.ParameterDataType.Int:
                    return new RootWindow.Models.IntParameter(data);
                case EnumTypes.ParameterDataType.LinearDensity:
                    // Conversion decides the class. Without it, LinearDensity and Double both
                    // become DoubleParameterNoConversion, so the two types can no longer be told
                    // apart by class.
                    if (data.Conversion)
                    {
                        return new RootWindow.Models.LinearDensityParameter(data);
                    }
                    else
                    {
                        return new RootWindow.Models.DoubleParameterNoConversion(data);
                    }

                case EnumTypes.ParameterDataType.Double:
                    if (data.Conversion)
                    {
                        return new RootWindow.Models.DoubleParameter(data);
                    }
                    else
                    {
                        return new RootWindow.Models.DoubleParameterNoConversion(data);
                    }
                case EnumTypes.ParameterDataType.Bool:
                    return new RootWindow.Models.BoolParameter(data);
                case EnumTypes.ParameterDataType.Toggle:
                    return new RootWindow.Models.ToggleParameter(data);
                case EnumTypes.ParameterDataType.String:
                    return new RootWindow.Models.StringParameter(data);
                // Unknown yields null, so callers must check the result; any DataType value not
                // listed throws ArgumentException instead.
                case EnumTypes.ParameterDataType.Unknown:
                    return null;
                default:
                    throw new ArgumentException("could not create DisplayParameter");
            }
        }
    }
}
