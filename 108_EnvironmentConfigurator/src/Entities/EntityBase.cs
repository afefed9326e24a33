/*
 * Base entity that gives each entity class in these files its Guid Id.
 */
using System;

namespace EnvironmentConfigurator.Entities
{
    public class EntityBase
    {
        public Guid Id { get; set; }
    }
}
