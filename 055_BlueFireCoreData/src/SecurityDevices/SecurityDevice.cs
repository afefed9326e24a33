/*
 * Physical item marked relevant for planning that lists the keys of the machines it guards and
 * carries a runtime state.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.SecurityDevices
{
    [Serializable] public class SecurityDevice : PhysicalItem, IRelevantForPlanning
    {
        /// <summary>List of guarded machines / robots.</summary>
        public List<BfKey> SecuredMachines { get; set; } = new List<BfKey>();

        /// <summary>
        /// State is excluded from JSON, so it is lost on a JSON round trip and must be set again
        /// after loading.
        /// </summary>
        [JsonIgnore] public SecurityDeviceState State { get; set; }
    }
}
