/*
 * Requests planning over a list of feature keys for one machine, sensor and tool, using feature
 * planning settings.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class FeaturesPlanPathEvent : ServiceEvent, IPlanningEvent
    {
        public BfKey Workspace;

        /// <summary>
        /// Only features, machine, sensor, tool and settings are required. The append program, the
        /// compensation reflectors and the workspace default to null when omitted, and all
        /// arguments are stored without checks.
        /// </summary>
        public FeaturesPlanPathEvent(List<BfKey> features, BfKey machine, BfKey sensor, BfKey tool, IFeaturePlanningSettings settings, BfKey activeProgramForAppend = null, List<BfKey> compensationReflectors = null, BfKey workspace = null)
        {
            Features = features;
            Machine = machine;
            Sensor = sensor;
            Tool = tool;
            Settings = settings;
            ActiveProgramForAppend = activeProgramForAppend;
            CompensationReflectors = compensationReflectors;
            Workspace = workspace;
        }
        
        public List<BfKey> Features { get; set; }

        public BfKey Machine { get; set; }

        public BfKey Sensor { get; set; }

        public BfKey Tool { get; set; }

        public IFeaturePlanningSettings Settings { get; set; }

        public BfKey ActiveProgramForAppend { get; set; }

        public List<BfKey> CompensationReflectors { get; set; }
    }
}
