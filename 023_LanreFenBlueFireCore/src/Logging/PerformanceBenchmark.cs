/*
 * Benchmark with two additions: running totals registered by description, and named timers.
 * _metricToType remembers which metric each description belongs to, so AddValue(description, data)
 * can add to a total without the caller naming the metric. It delegates to the base SetIncrement
 * and IncrementValue. The timers live in an owned PerformanceLogger built without configuration,
 * so its meters always collect.
 */
using LanreFen.BlueFire.Core.Data;
using System;
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Logging
{
    public class PerformanceBenchmark : Benchmark, IPerformanceBenchmark
    {
        private readonly IPerformanceLogger _performanceLoggers;

        private readonly Dictionary<string, BenchmarkMetric> _metricToType;

        public PerformanceBenchmark()
        {
            _metricToType = new Dictionary<string, BenchmarkMetric>();
            _performanceLoggers = new PerformanceLogger();
        }

        public PerformanceBenchmark(BenchmarkType benchmarkType, BfKey benchmarkRunId, int benchmarkId, string fileName, bool withValidation) : base(benchmarkType,
                benchmarkRunId, benchmarkId, fileName, withValidation)
        {
            _metricToType = new Dictionary<string, BenchmarkMetric>();
            _performanceLoggers = new PerformanceLogger();
        }

        public PerformanceBenchmark(BenchmarkType benchmarkType) : this(benchmarkType, (BfKey)Guid.NewGuid(), 0, "", false)
        {
        }

        /// <summary>
        /// Replaces any earlier metric for the description and restarts its total at 0, so a second
        /// call discards earlier additions.
        /// </summary>
        public void InitializeMetric(BenchmarkMetric metric, string description)
        {
            _metricToType[description] = metric;
            SetIncrement(metric, 0, description);
        }

        public void AddValue(BenchmarkMetric metric, string description, double data)
        {
            // A known description adds data under the metric stored at registration, which is then
            // the metric the base class checks.
            if (_metricToType.TryGetValue(description, out BenchmarkMetric _))
            {
                IncrementValue(_metricToType[description], data, description);
                return;
            }

            _metricToType.Add(description, metric);
            SetIncrement(metric, 0, description);
        }

        public void AddValue(string description, double data)
        {
            // An unregistered description is ignored here instead of reaching IncrementValue,
            // which would throw.
            if (!_metricToType.TryGetValue(description, out BenchmarkMetric _))
            {
                return;
            }

            IncrementValue(_metricToType[description], data, description);
        }

        public void InitializeTimer(string description)
        {
            // Removing the old meter first makes CreatePerformanceMeter build a new one, since it
            // would otherwise return the existing meter unchanged; the timer's history starts
            // empty again.
            if (_performanceLoggers.TryGetPerformanceMeter(description, out IPerformanceMeter _))
            {
                _performanceLoggers.RemovePerformanceMeter(description);
            }

            _performanceLoggers.CreatePerformanceMeter(description);
        }

        public bool TryGetTimer(string description, out IPerformanceMeter meter)
        {
            return _performanceLoggers.TryGetPerformanceMeter(description, out meter);
        }

        public void StartTimer(string description)
        {
            // Unknown timers are ignored, so InitializeTimer must run first.
            if (!_performanceLoggers.TryGetPerformanceMeter(description, out IPerformanceMeter meter))
            {
                return;
            }

            meter.StartMeasuring();
        }

        public void StopTimer(string description)
        {
            // Stopping stores the time since the last StartTimer in the meter's window.
            if (!_performanceLoggers.TryGetPerformanceMeter(description, out IPerformanceMeter meter))
            {
                return;
            }

            meter.StopMeasuring();
        }
    }
}
