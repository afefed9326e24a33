/*
 * Planning request for a CAD pick: machine, tool and sensor keys, a target transform and whether
 * to keep the orientation.
 */
using Newtonsoft.Json;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class PlanPickOnCadEvent : ServiceEvent, IPlanningEvent
    {
        /// <summary>
        /// Json.NET builds the event through this constructor, since it is the only one and is
        /// marked JsonConstructor.
        /// </summary>
        [JsonConstructor]
        public PlanPickOnCadEvent(BfKey machineId, BfKey toolId, BfKey sensorId, Transform targetInfo, bool keepOrientation)
        {
            Machine = machineId;
            Tool = toolId;
            Sensor = sensorId;
            TargetInfo = targetInfo;
            KeepOrientation = keepOrientation;
        }

        public BfKey Machine { get; set; }

        public BfKey Tool { get; set; }

        public BfKey Sensor { get; set; }

        public Transform TargetInfo { get; set; }

        public bool KeepOrientation { get; set; }
    }
}
