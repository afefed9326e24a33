/*
 * Temperature units used by GlobalsElement; XML carries the name Celsius or Fahrenheit.
 */
using System;
using System.Xml.Serialization;

namespace BriveLix.PcdmisDataStructure
{
    [SerializableAttribute()]
    public enum TemperatureUnitEnum { Celsius, Fahrenheit };


}
