/*
 * Carries a revision number as a create option, added only when it is non-empty.
 */
using Honeycomb.Sdk.v1_2.HostApplication;

namespace Adapter.Service.NewTemplate.Models 
{
    public class CreateOptionRevisionNumber : IRoutineCreateOptionRevisionNumber
    {
        public string RoutineCreateOptionRevisionNumber { get; set; }
    }
}
