/*
 * Carries a serial number as a create option, added only when non-empty.
 */
using Honeycomb.Sdk.v1_2.HostApplication;

namespace Adapter.Service.NewTemplate.Models 
{
    public class CreateOptionSerialNumber : IRoutineCreateOptionSerialNumber
    {
        public string RoutineCreateOptionSerialNumber { get; set; }
    }
}
