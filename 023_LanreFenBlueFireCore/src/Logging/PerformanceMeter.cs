/*
 * Times repeated runs with a stopwatch and keeps the last 100 durations, in seconds, in a fixed
 * array ordered oldest to newest, along with their mean. StopMeasuring hands the elapsed time to a
 * background task, so Measurements and AveragePerformance may not yet include the latest run. The
 * array is locked both while it is updated and while Measurements copies it.
 */
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;

namespace LanreFen.BlueFire.Core.Logging
{
    internal class PerformanceMeter : IPerformanceMeter
    {


        public PerformanceMeter(string name, IConfiguration config)
        {
            Name = name;
            _configuration = config;
            // Whether to collect is decided once, at construction; a meter built without
            // configuration always collects.
            _collectPerformanceData = _configuration.GetValue<bool>("Diagnostics", "CollectPerformanceData");
        }

        public PerformanceMeter(string name)
        {
            Name = name;
            _collectPerformanceData = true;
        }
        #region	Public Properties

        public List<PerformanceMeasurement> Measurements
        {
            get
            {
                lock (_measurements)
                {
                    // The copy is taken under the lock and always has 100 slots, with null in any
                    // slot not yet filled.
                    return _measurements.ToList();
                }
            }
        }

        public double AveragePerformance { get; private set; }

        public string Name { get; }
        #endregion

        #region	Public Methods

        public void StartMeasuring()
        {
            if (_collectPerformanceData)
            {
                // Restart resets the stopwatch to zero and runs it, so starting again without
                // stopping discards the earlier start.
                _stopWatch.Restart();
            }
        }

        public void StopMeasuring()
        {
            if (_collectPerformanceData)
            {
                // Elapsed is read now, before the task runs. The stopwatch keeps running, so a
                // second stop measures from the same start.
                LogPerformanceAsync(_stopWatch.Elapsed.TotalSeconds);
            }
        }

        private async void LogPerformanceAsync(double elapsedTime)
        {
            await Task.Run(() =>
            {
                lock (_measurements)
                {
                    int actAmountOfMeasurements = 0;
                    double runningSumTime = 0;

                    // Shifts every entry one slot toward index 0, dropping the oldest, setting
                    // each Cycle to its new slot, and summing the non-null times.
                    for (int cycle = 0; cycle < _maxMeasurements - 1; cycle++)
                    {
                        PerformanceMeasurement measurement = _measurements[cycle + 1];
                        _measurements[cycle] = _measurements[cycle + 1];
                        if (measurement != null)
                        {
                            actAmountOfMeasurements++;
                            measurement.Cycle = cycle;
                            runningSumTime += measurement.PerformanceTime;
                        }
                    }

                    // The newest measurement always goes in the last slot, with Cycle 99.
                    PerformanceMeasurement newMeasurement = new PerformanceMeasurement(_maxMeasurements - 1, elapsedTime);

                    runningSumTime += newMeasurement.PerformanceTime;


                    _measurements[_maxMeasurements - 1] = newMeasurement;

                    actAmountOfMeasurements++;

                    // The mean covers filled slots only: times of 1, 2 and 3 give 6 / 3 = 2.
                    AveragePerformance = BfMath.Round(runningSumTime / actAmountOfMeasurements, 9);
                }
            }).ConfigureAwait(false);
        }
        #endregion
        private static readonly int _maxMeasurements = 100;

        private readonly IConfiguration _configuration;
        private readonly bool _collectPerformanceData;
        private readonly Stopwatch _stopWatch = new Stopwatch();
        private readonly PerformanceMeasurement[] _measurements = new PerformanceMeasurement[_maxMeasurements];
    }
}
