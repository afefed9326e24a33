/*
 * Entity that names a sensor and points by Guid to one model type and several interfaces.
 */
using System;
using System.Collections.Generic;

namespace EnvironmentConfigurator.Entities
{
    public class Sensor : EntityBase
    {
        public string Name { get; set; }
        public Guid ModelTypeGuid { get; set; }
        public List<Guid> InterfaceGuids { get; set; }
    }
}
