using BlueFire.Core.Data.Modelling.Joints;
using LanreFen.BlueFire.Core.Math;
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Machines.DhTables
{
    /// <summary>
    /// a D&H Link in modified D&H convention. Representing a robot or an extension.
    /// </summary>
    [Serializable]
    public class DhLink
    {
        #region Methods

        /// <summary>
        /// Sets the D&H parameters with the given values
        /// </summary>
        /// <param name="a"></param>
        /// <param name="alpha"></param>
        /// <param name="d"></param>
        /// <param name="theta"></param>
        public void SetValues(double a, double alpha, double d, double theta)
        {
            A = a;
            Alpha = alpha;
            D = d;
            Theta = theta;
        }

        /// <summary>
        /// Parameters are taken from the transform in modified D&amp;H form; when the conversion
        /// fails, the old values stay unchanged.
        /// </summary>
        public void SetTransform(Transform transform)
        {
            double a;
            double alpha;
            double d;
            double theta;

            // Conversion can fail for a transform that has no modified D&H form.
            var success = transform.TryGetDhModified(out a, out alpha, out d, out theta);
            if (success)
            {
                A = a;
                Alpha = alpha;
                D = d;
                Theta = theta;
            }
        }
        #endregion

        #region DhValues
        /// <summary>
        /// D&H variable a
        /// </summary>
        public double A { get; set; }

        /// <summary>
        /// D&H variable alpha
        /// </summary>
        public double Alpha { get; set; }

        /// <summary>
        /// D&H variable d
        /// </summary>
        public double D { get; set; }

        /// <summary>
        /// D&H variable theta
        /// </summary>
        public double Theta { get; set; }

        #endregion
        #region Joint
        /// <summary>
        /// Min Joint Limit
        /// </summary>
        public double MinLimit { get; set; }

        /// <summary>
        /// Max Joint Limit
        /// </summary>
        public double MaxLimit { get; set; }

        /// <summary>
        /// Max velocity of the axis
        /// </summary>
        public double MaxVelocity { get; set; }

        /// <summary>
        /// Max acceleration of the axis
        /// </summary>
        public double MaxAcceleration { get; set; }

        /// <summary>
        /// Max deceleration of the axis
        /// </summary>
        public double MaxDeceleration { get; set; }

        /// <summary>
        /// true if the current Joint is an external axis   
        /// </summary>
        public bool IsExternal { get; set; }

        /// <summary>
        /// Denotes if the current joint is a root joint of the robot.
        /// </summary>
        public bool IsRoot { get; set; }

        /// <summary>
        /// The joint's axis and motion type describe how this link moves.
        /// </summary>
        public Axis Axis { get; set; }

        public JointMotionType JointMotionType { get; set; }

        public VisualItem Graphics { get; set; }

        /// <summary>
        /// GraphicsId and Graphics are kept side by side; nothing here keeps them in step.
        /// </summary>
        public BfKey GraphicsId { get; set; }
        #endregion
    }
}
