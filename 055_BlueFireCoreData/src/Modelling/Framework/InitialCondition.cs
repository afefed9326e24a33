using System;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Framework
{
    /// <summary>
    /// The constructor's joint set is kept in a field and also becomes the initial Values.
    /// </summary>
    [Serializable]
    public class InitialCondition
    {
        private readonly JointSet _jointSet;

        public InitialCondition(JointSet jointSet)
        {
            _jointSet = jointSet;
            Values = jointSet;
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
