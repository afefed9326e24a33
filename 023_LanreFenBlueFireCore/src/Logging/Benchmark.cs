/*
 * Collects measurements for one benchmark run as a list of BenchmarkData entries. Each entry
 * carries a per-metric counter, so the first ElapsedTime entry is numbered 1 and the second 2,
 * independent of other metrics. Times come from a stopwatch started in the full constructor.
 * Running totals are kept apart in _incrementValues, keyed by description: SetIncrement opens or
 * resets a total and IncrementValue adds to it. RecordIncrement turns one total into an entry and
 * drops it, while RecordIncrements flushes all of them and empties the map.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace LanreFen.BlueFire.Core.Logging
{
    /// <summary>
    /// Benchmark Class
    /// </summary>
    /// Several points where Benchmark has basic execution functionality only to support development tests. Real Business Logic should simply return Void without any logging to not affect customer performance 
    public class Benchmark : IBenchmark
    {
        #region Private member variables

        /// <summary>
        /// Next counter number per metric; the full constructor seeds every enum value with 0 so
        /// that GetCounterValue's indexer finds each key.
        /// </summary>
        private readonly Dictionary<BenchmarkMetric, int> _benchmarkMetricCounters;
        /// <summary>
        /// Open running totals keyed by description, each paired with the metric it was opened for.
        /// The field is not readonly because RecordIncrements swaps in a new dictionary.
        /// </summary>
        private Dictionary<string, Tuple<BenchmarkMetric, double>> _incrementValues;

        // StopWatch instance starts running upon instantiation
        private readonly Stopwatch _watch;
        #endregion
        #region	Constructor

        /// <summary>
        /// Default constructor
        /// </summary>
        public Benchmark()
        {
            _incrementValues = new Dictionary<string, Tuple<BenchmarkMetric, double>>();
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public Benchmark(BenchmarkType benchmarkType)
            : this(benchmarkType, (BfKey)Guid.NewGuid(), 0, "", false) //Have to create Benchmarks with this because we can not serialize unassigned requests
        {
        }

        public Benchmark(BenchmarkType benchmarkType, BfKey benchmarkRunId, int benchmarkId, string fileName, bool withValidation)
        {
            BenchmarkType = benchmarkType.ToString();
            BenchmarkRunId = benchmarkRunId.ToString();
            BenchmarkId = benchmarkId;
            FileName = fileName;
            BenchmarkValues = new List<IBenchmarkData>();
            BenchmarkInfo = new Dictionary<string, string>();
            // Local time in the sortable "s" pattern: year-month-day, a 'T', then
            // hours:minutes:seconds, with no time zone.
            ExecutionDateTime = DateTime.Now.ToString("s");
            ExecutionMachineName = Environment.MachineName;
            _benchmarkMetricCounters = new Dictionary<BenchmarkMetric, int>();
            foreach (BenchmarkMetric benchmarkMetric in Enum.GetValues(typeof(BenchmarkMetric)))
            {
                _benchmarkMetricCounters.Add(benchmarkMetric, 0);
            }
            WithValidation = withValidation;
            _incrementValues = new Dictionary<string, Tuple<BenchmarkMetric, double>>();

            // create the stopwatch and start watching for execution
            _watch = Stopwatch.StartNew();

        }
        #endregion
        #region	Public Properties

        public int BenchmarkId { get; set; }

        public Dictionary<string, string> BenchmarkInfo { get; set; }

        public string BenchmarkRunId { get; set; }

        public string BenchmarkType { get; set; }

        /// <summary>
        /// Gets or sets the benchmark values.
        /// </summary>
        /// <value>
        /// The benchmark values. Should be protected
        /// </value>
        public List<IBenchmarkData> BenchmarkValues
        {
            get; set;
        }

        public string ExecutionDateTime { get; set; }

        public string ExecutionMachineName { get; set; }

        public string FileName { get; set; }

        public bool WithValidation { get; set; }

        #endregion

        #region	Public Methods

        public virtual void FinishBenchmark()
        {
            RecordTime("benchmark_finished");
            // PagedMemorySize64 is in bytes; dividing twice by 1024f gives MiB as a float, so
            // 104857600 bytes becomes 100.
            RecordValue(BenchmarkMetric.MemoryUsage, Process.GetCurrentProcess().PagedMemorySize64 / 1024f / 1024f);
        }

        public void RecordBenchmarkInfo(params (string, string)[] benchmarkInfo)
        {
            foreach ((string, string) info in benchmarkInfo)
            {
                (string description, string value) = info;
                // Dictionary.Add throws ArgumentException if a description was already recorded,
                // whether in this call or an earlier one.
                BenchmarkInfo.Add(description, value);
            }
        }

        public void RecordTime(string description = "")
        {
            // ElapsedMilliseconds counts whole milliseconds since construction, not since the
            // previous RecordTime.
            RecordValue(BenchmarkMetric.ElapsedTime, _watch.ElapsedMilliseconds, description);
        }

        public void RecordValue(BenchmarkMetric benchmarkMetric, object value, string description = "")
        {
            // GetCounterValue runs once per call, so every entry uses up one counter number for
            // its metric.
            BenchmarkData benchmarkData = new BenchmarkData { BenchmarkMetric = benchmarkMetric.ToString(), Counter = GetCounterValue(benchmarkMetric), Value = value, Description = description };
            BenchmarkValues.Add(benchmarkData);
        }

        public void SetIncrement(BenchmarkMetric benchmarkMetric, double initialValue, string description = "")
        {
            // An existing total under the same description is overwritten, so calling this again
            // restarts that total from initialValue.
            if (_incrementValues.ContainsKey(description))
            {
                _incrementValues[description] = new Tuple<BenchmarkMetric, double>(benchmarkMetric, initialValue);
                return;
            }
            _incrementValues.Add(description, new Tuple<BenchmarkMetric, double>(benchmarkMetric, initialValue));
        }

        public void IncrementValue(BenchmarkMetric incrementMetric, double increment, string description = "")
        {
            // A total must first be opened with SetIncrement; an empty description is a key like
            // any other.
            if (!_incrementValues.ContainsKey(description))
            {
                throw new ArgumentException("_incrementValues does not contain: " + description);
            }

            BenchmarkMetric benchmarkType = _incrementValues[description].Item1;
            if (incrementMetric != benchmarkType)
            {
                throw new ArgumentException($"Different BenchmarkMetric: {incrementMetric} != {benchmarkType}");
            }

            double previousValue = _incrementValues[description].Item2;
            // Tuples are immutable, so the new sum is stored by replacing the whole entry.
            _incrementValues[description] = new Tuple<BenchmarkMetric, double>(benchmarkType, previousValue + increment);
        }

        public void RecordIncrement(BenchmarkMetric benchmarkMetric, double finalValue, string description = "", bool recordAbsoluteIncrement = false)
        {
            if (!_incrementValues.ContainsKey(description))
            {
                throw new ArgumentException("_incrementValues does not contain: " + description);
            }

            BenchmarkMetric benchmarkType = _incrementValues[description].Item1;
            if (benchmarkMetric != benchmarkType)
            {
                throw new ArgumentException($"Different BenchmarkMetric: {benchmarkMetric} != {benchmarkType}");
            }

            double startValue = _incrementValues[description].Item2;
            // The stored value, including any IncrementValue additions, is the starting point. For
            // example, SetIncrement(m, 10), IncrementValue(m, 2) and then RecordIncrement(m, 5)
            // records -7, or 7 when recordAbsoluteIncrement is true.
            double increment = recordAbsoluteIncrement ? BfMath.Abs(finalValue - startValue) : finalValue - startValue;
            RecordValue(benchmarkMetric, increment, description);

            // Once removed, a later IncrementValue or RecordIncrement for this description throws
            // until SetIncrement opens it again.
            _incrementValues.Remove(description);
        }

        public void RecordIncrements()
        {
            foreach (KeyValuePair<string, Tuple<BenchmarkMetric, double>> keyValuePair in _incrementValues)
            {
                string description = keyValuePair.Key;
                (BenchmarkMetric benchmarkType, double value) = keyValuePair.Value;
                // Totals are recorded as accumulated values, not as differences.
                RecordValue(benchmarkType, value, description);
            }

            // The dictionary is replaced after the loop because removing entries while enumerating
            // it would throw.
            _incrementValues = new Dictionary<string, Tuple<BenchmarkMetric, double>>();
        }

        private int GetCounterValue(BenchmarkMetric benchmarkMetric)
        {
            // Pre-increment returns the new value, so counters start at 1.
            return ++_benchmarkMetricCounters[benchmarkMetric];
        }
        #endregion
    }
}
