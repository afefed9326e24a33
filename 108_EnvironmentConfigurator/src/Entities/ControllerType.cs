/*
 * Entity that carries an inherited Guid Id and a plain Name string.
 */
namespace EnvironmentConfigurator.Entities
{
    public class ControllerType : EntityBase
    {
        public string Name { get; set; }
    }
}
