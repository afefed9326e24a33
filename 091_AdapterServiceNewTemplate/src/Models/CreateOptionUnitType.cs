/*
 * Carries the measurement unit as a routine create option, always included on creation.
 */
using Honeycomb.Sdk.v1_1.ExecutionOptions;
using Honeycomb.Sdk.v1_2.HostApplication;

namespace Adapter.Service.NewTemplate.Models 
{
    public class CreateOptionUnitType : IRoutineCreateOptionUnitType
    {
        public MeasureUnitType RoutineCreateOptionUnitType { get; set; }
    }
}
