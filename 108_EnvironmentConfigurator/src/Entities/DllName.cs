/*
 * Entity that pairs a controller type, kept as a string rather than a Guid, with a Name.
 */
namespace EnvironmentConfigurator.Entities
{
    public class DllName : EntityBase
    {
        public string ControllerType { get; set; }
        public string Name { get; set; }
    }
}
