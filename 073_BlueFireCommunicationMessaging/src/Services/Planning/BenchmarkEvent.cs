/*
 * Describes a benchmark run: which planning algorithm to run, how many times, with which feature
 * planning settings and workspace, and which folder and files to use. A parameterless constructor
 * with settable properties sits next to a full constructor, so callers may fill it either way.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class BenchmarkEvent : ServiceEvent, IPlanningEvent
    {
        public BfKey BenchmarkRunId { get; set; }
        public PlanningAlgorithm AlgorithmType { get; set; }
        public string ProjectFileName { get; set; }
        public string BenchmarkResultsFileName { get; set; }
        public string BenchMarkFolderName { get; set; }
        /// <summary>
        /// Repeat count for the run, stored as given with no range check.
        /// </summary>
        public int NumberTimes { get; set; }
        public IFeaturePlanningSettings Settings { get; set; }
        public string WorkspaceName { get; set; }
        public bool WithValidation { get; set; }

        public BenchmarkEvent()
        {
        }

        /// <summary>
        /// Assigns every property. WithValidation defaults to true and BenchmarkResultsFileName to
        /// an empty string rather than null, so callers who omit them get validation on and a
        /// non-null file name.
        /// </summary>
        public BenchmarkEvent(BfKey benchmarkRunId,
            string benchMarkFolderName,
            string projectFileName,
            PlanningAlgorithm algorithmType,
            int numberTimes,
            IFeaturePlanningSettings settings,
            string workspaceName,
            bool withValidation = true,
            string benchmarkResultsFileName = "")
        {
            BenchmarkRunId = benchmarkRunId;
            BenchMarkFolderName = benchMarkFolderName;
            BenchmarkResultsFileName = benchmarkResultsFileName;
            ProjectFileName = projectFileName;
            NumberTimes = numberTimes;
            Settings = settings;
            WorkspaceName = workspaceName;
            WithValidation = withValidation;
            AlgorithmType = algorithmType;
        }
    }
}
