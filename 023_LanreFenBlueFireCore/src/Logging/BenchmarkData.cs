/*
 * One recorded benchmark entry. Benchmark fills in the metric name, per-metric counter, value and
 * description, and ToString renders them as, for example, "ElapsedTime (2): 153 - load".
 */
namespace LanreFen.BlueFire.Core.Logging
{
    /// <summary>
    /// Benchmark Data Class
    /// </summary>
    public class BenchmarkData : IBenchmarkData
    {
        #region Public Properties

        public string BenchmarkMetric { get; set; }

        public int Counter { get; set; }

        public object Value { get; set; }

        public string Description { get; set; }

        #endregion

        public override string ToString()
        {
            return $"{BenchmarkMetric} ({Counter}): {Value} - {Description}";
        }
    }
}
