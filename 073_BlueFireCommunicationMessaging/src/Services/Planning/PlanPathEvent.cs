/*
 * Requests a path between a start and an end motion, both given as keys, on one machine using
 * feature planning settings.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class PlanPathEvent : ServiceEvent, IPlanningEvent
    {
        /// <summary>
        /// UseHighestDiscretizationMode is false unless the caller passes true; every other
        /// argument is stored as given without checks.
        /// </summary>
        public PlanPathEvent(BfKey startMotion, BfKey endMotion, BfKey machine, IFeaturePlanningSettings settings, bool useHighestDiscretizationMode = false)
        {
            StartMotion = startMotion;
            EndMotion = endMotion;
            Machine = machine;
            Settings = settings;
            UseHighestDiscretizationMode = useHighestDiscretizationMode;
        }

        public BfKey StartMotion { get; set; }

        public BfKey EndMotion { get; set; }

        public BfKey Machine { get; set; }

        public IFeaturePlanningSettings Settings { get; set; }

        public bool UseHighestDiscretizationMode { get; set; }
    }
}
