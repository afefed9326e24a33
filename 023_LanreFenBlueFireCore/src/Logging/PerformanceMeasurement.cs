/*
 * One timed run in seconds, with a cycle index that PerformanceMeter renumbers as older entries
 * shift down.
 */
namespace LanreFen.BlueFire.Core.Logging
{
    public class PerformanceMeasurement
    {
        public PerformanceMeasurement(int cycle, double time)
        {
            Cycle = cycle;
            PerformanceTime = time;
        }

        public int Cycle { get; set; }
        public double PerformanceTime { get;}
    }
}
