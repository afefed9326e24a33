/*
 * Immutable pairing of a joint set with a time. The double overload reads the time as seconds, so
 * 1.5 becomes 1.5 seconds.
 */
using LanreFen.BlueFire.Core.Data;
using System;

namespace LanreFen.BlueFire.Core.Math
{
    [Serializable]
    public class PreviewSet
    {
        public PreviewSet(TimeSpan time, JointSet set)
        {
            JointSet = set;
            Time = time;
        }

        public PreviewSet(double time, JointSet set)
        {
            JointSet = set;
            Time = TimeSpan.FromSeconds(time);
        }

        public JointSet JointSet { get; }
        public TimeSpan Time { get; }
    }
}
