/*
 * Entity linking one controller type and several DLL name entries by Guid, under one interface
 * name.
 */
using System;
using System.Collections.Generic;

namespace EnvironmentConfigurator.Entities
{
    public class Interface : EntityBase
    {
        public Guid ControllerTypeGuid { get; set; }
        public List<Guid> DllNameGuids { get; set; }
        public string InterfaceName { get; set; }
    }
}
