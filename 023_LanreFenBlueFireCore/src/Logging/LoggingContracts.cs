/*
 * Declares the benchmarking and performance-metering contracts. A benchmark logger creates
 * benchmarks from a type, a run key, an id, a file name and a validation flag. Each benchmark
 * collects data records that hold a metric name, a counter, a value and a description. A
 * performance logger keeps meters by name, which are started and stopped and report an average
 * performance. A traffic light reports whether it is green and is acquired and released with an
 * object.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.Logging
{
    /// <summary>
    /// What a benchmark value measures.
    /// </summary>
    public enum BenchmarkMetric
    {
        ElapsedTime,
        MemoryUsage
    }

    /// <summary>
    /// The kind of run a benchmark belongs to; stored by name in Benchmark.BenchmarkType.
    /// </summary>
    public enum BenchmarkType
    {
    }

    public interface IBenchmarkData
    {
        /// <summary>
        /// This is a string, while RecordValue takes the BenchmarkMetric enum.
        /// </summary>
        string BenchmarkMetric { get; set; }
        int Counter { get; set; }
        /// <summary>
        /// Typed as object, so elapsed times and memory figures of any type fit in one record.
        /// </summary>
        object Value { get; set; }
        string Description { get; set; }
    }

    public interface IBenchmark
    {
        int BenchmarkId { get; set; }
        string BenchmarkType { get; set; }
        List<IBenchmarkData> BenchmarkValues { get; }
        void FinishBenchmark();
        void RecordTime(string description = "");
        void RecordValue(BenchmarkMetric benchmarkMetric, object value, string description = "");
    }

    public interface IBenchmarkLogger
    {
        IBenchmark CreateBenchmark(BenchmarkType benchmarkType, BfKey benchmarkRunId, int benchmarkId, string fileName, bool withValidation);
        IBenchmark GetBenchmark(int benchmarkId);
    }

    public interface IPerformanceBenchmark : IBenchmark
    {
        void InitializeTimer(string description);
        void StartTimer(string description);
        void StopTimer(string description);
    }

    public interface IPerformanceMeter
    {
        string Name { get; }
        double AveragePerformance { get; }
        void StartMeasuring();
        void StopMeasuring();
    }

    public interface IPerformanceLogger
    {
        IPerformanceMeter CreatePerformanceMeter(string name);
        /// <summary>
        /// Returns false when no meter of that name exists.
        /// </summary>
        bool TryGetPerformanceMeter(string name, out IPerformanceMeter meter);
        void RemovePerformanceMeter(string name);
    }

    public interface ITrafficLight
    {
        bool IsGreen { get; }
        void AquireProcess(object obj);
        void ReleaseProcess(object obj);
    }
}
