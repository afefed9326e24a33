using System;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Framework
{
    /// <summary>
    /// The constructor's joint set goes into a field that nothing reads; Values is set on its own.
    /// </summary>
    [Serializable]
    public class InitialCondition
    {
        private readonly JointSet _jointSet;

        public InitialCondition(JointSet jointSet)
        {
            _jointSet = jointSet;
        }

        public JointSet Values { get; internal set; }

        /// <summary>
        ///     Changes the count of joint values
        /// </summary>
        /// <param name="count">New joint set size</param>
        internal void Resize(int count)
        {
            // Throws if Values has not been assigned.
            Values.Resize(count);
        }
    }
}
