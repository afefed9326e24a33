/*
 * Carries the chosen GD&T standard to the host as a routine create option; BaseTemplate always
 * adds one.
 */
using Honeycomb.Sdk.v1_2.HostApplication;
using RoutineCreateOptionGdtStandardType = Honeycomb.Sdk.v1_2.HostApplication.GDTStandardType;

namespace Adapter.Service.NewTemplate.Models 
{
    public class CreateOptionGDTStandard : IRoutineCreateOptionGDTStandardType
    {
        public RoutineCreateOptionGdtStandardType RoutineCreateOptionGDTStandardType { get; set; }
    }
}
