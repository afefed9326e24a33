using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Logging
{
    /// <summary>
    /// Keeps created benchmarks by benchmarkId so they can be fetched later.
    /// </summary>
    public class BenchmarkLogger : IBenchmarkLogger
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="BenchmarkLogger"/> class.
        /// </summary>
        public BenchmarkLogger()
        {
            _benchmarks = new Dictionary<int, IBenchmark>();
        }

        /// <summary>
        /// Creates the benchmark.
        /// </summary>
        /// <param name="benchmarkType">Type of the benchmark.</param>
        /// <param name="benchmarkRunId">The benchmark run identifier.</param>
        /// <param name="benchmarkId">The benchmark identifier.</param>
        /// <param name="fileName">Name of the file.</param>
        /// <param name="withValidation">if set to <c>true</c> [with validation].</param>
        /// <returns></returns>
        public IBenchmark CreateBenchmark(BenchmarkType benchmarkType, BfKey benchmarkRunId, int benchmarkId, string fileName, bool withValidation)
        {
            Benchmark benchmark = new Benchmark(benchmarkType, benchmarkRunId, benchmarkId, fileName, withValidation);
            // Add throws on a benchmarkId that is already registered, so ids must be unique per
            // logger.
            _benchmarks.Add(benchmarkId, benchmark);
            return benchmark;
        }

        /// <summary>
        /// Get the benchmark object by id.
        /// </summary>
        /// <param name="benchmarkId"></param>
        /// <returns></returns>
        public IBenchmark GetBenchmark(int benchmarkId)
        {
            // An unknown id yields null rather than an exception.
            _benchmarks.TryGetValue(benchmarkId, out IBenchmark benchmark);
            return benchmark;
        }

        private readonly Dictionary<int, IBenchmark> _benchmarks;
    }
}
