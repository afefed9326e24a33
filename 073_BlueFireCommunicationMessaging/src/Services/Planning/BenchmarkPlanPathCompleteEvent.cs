/*
 * Pairs a finished planning event with the benchmark that measured it, and reads single metrics
 * out of that benchmark as text.
 */
using System;
using System.Linq;
using LanreFen.BlueFire.Core.Logging;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class BenchmarkPlanPathCompleteEvent : ServiceEvent, IPlanningEvent
    {
        public IPlanningEvent PlanPathEvent;

        public IBenchmark Benchmark { get; }

        public BenchmarkPlanPathCompleteEvent()
        {
        }

        public BenchmarkPlanPathCompleteEvent(IPlanningEvent planPathEvent, IBenchmark benchmark)
        {
            PlanPathEvent = planPathEvent;
            Benchmark = benchmark;
        }

        public string GetBenchMarkElapsedTime()
        {
            // Takes the last value whose metric name ends in ElapsedTime, compared
            // case-insensitively; with metrics Plan.ElapsedTime then Total.ElapsedTime, the Total
            // value is returned.
            var benchMarkData = Benchmark.BenchmarkValues.LastOrDefault(x => x.BenchmarkMetric.ToLowerInvariant().EndsWith("ElapsedTime".ToLowerInvariant()));
            // Returns null when no metric matches.
            return benchMarkData?.Value.ToString();
        }

        public string GetBenchMarkPositionsChecked()
        {
            // Same lookup as above, matched on a PositionsChecked suffix instead.
            var benchMarkData = Benchmark.BenchmarkValues.LastOrDefault(x =>
                x.BenchmarkMetric.ToLowerInvariant().EndsWith("PositionsChecked".ToLowerInvariant()));
            return benchMarkData?.Value.ToString();
        }
    }
}
