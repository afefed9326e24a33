/*
 * White-light sensor subtype that adds no members of its own.
 */
using System;

namespace BlueFire.Core.Data.Sensors.WhiteLight.Aicon
{
    [Serializable] public class AiconSensor : WhiteLightSensor
    {
    }
}
