/*
 * Redirects two fully qualified type names found in JSON $type entries to the
 * ScanningMeasurementSettings and ProbingMeasurementSettings types in scope; every other name goes
 * to default Json.NET binding.
 */
using System;
using LanreFen.BlueFire.Core.Data.Measurements;
using Newtonsoft.Json.Serialization;

namespace LanreFen.BlueFire.Core.Services.Serialization.JSon
{
    public class NamespaceMappingSerializationBinder : DefaultSerializationBinder
    {
        public override Type BindToType(string assemblyName, string typeName)
        {
            // The match is exact and ignores the assembly name.
            switch (typeName)
            {
                case "BlueFire.Core.Data.Sensors.Tracker.ScanningMeasurementSettings":
                    return typeof(ScanningMeasurementSettings);
                case "BlueFire.Core.Data.Sensors.Tracker.ProbingMeasurementSettings":
                    return typeof(ProbingMeasurementSettings);
            }
            return base.BindToType(assemblyName, typeName);
        }
    }
}
