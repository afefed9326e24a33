/*
 * Settable bag for a pick on CAD: a target transform, a pick mode, CAD and sensor keys and an
 * orientation flag, with no constructor logic or checks.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Communication.Messaging.Services.PickOnCad
{
    [Serializable]
    public class PickOnCadEvent : ServiceEvent
    {
        public Transform TargetInfo { get; set; }

        public PickOnCadMode Mode { get; set; }

        public BfKey CadId { get; set; }

        public bool KeepOrientation { get; set; }

        public BfKey SensorId { get; set; }
    }
}
