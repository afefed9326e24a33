using System;
using BlueFire.Core.Data.Features.Behaviours;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Features.Behaviours
{
    /// <summary>
    /// Fit type for fitting to points
    /// </summary>
    public enum FitType
    {
        /// <summary>
        /// Least square fit type
        /// </summary>
        LeastSquare,

        /// <summary>
        /// Minimum Circumscribed Circle/Cylinder fit type
        /// </summary>
        MinCircumscribe,
        
        /// <summary>
        /// Maximal Inscribed Circle/Cylinder fit type
        /// </summary>
        MaxInscribe
    }

    /// <summary>
    /// Offset mode for planar fitting
    /// </summary>
    public enum PlanarOffsetMode
    {
        /// <summary>
        /// Enforce offset to below the points
        /// </summary>
        Below,

        /// <summary>
        /// No offset mode to enforce
        /// </summary>
        None,

        /// <summary>
        /// Enforce offset to above the points
        /// </summary>
        Above
    }

    /// <summary>
    /// Offset mode for radial fitting
    /// </summary>
    public enum RadialOffsetMode
    {
        /// <summary>
        /// No offset mode to enforce
        /// </summary>
        None,

        /// <summary>
        /// Enforce offset to inside the points
        /// </summary>
        Inside,

        /// <summary>
        /// Enforce offset to outside the points
        /// </summary>
        Outside
    }

    /// <summary>
    /// Configuration for fitting modes
    /// </summary>
    [Serializable]
    public class FitToPointsBehaviour : CreationBehaviour
    {
        /// <summary>
        /// Gets or Sets the fit type <see cref="BlueFire.Core.Data.Features.Behaviours.FitType"/>
        /// </summary>
        public FitType FitType { get; set; }

        /// <summary>
        /// Gets or Sets the planar offset mode <see cref="BlueFire.Core.Data.Features.Behaviours.PlanarOffsetMode"/>
        /// </summary>
        public PlanarOffsetMode PlanarOffsetMode { get; set; }

        /// <summary>
        /// Gets or Sets the radial offset mode <see cref="BlueFire.Core.Data.Features.Behaviours.RadialOffsetMode"/>
        /// </summary>
        public RadialOffsetMode RadialOffsetMode { get; set; }

        /// <summary>
        /// (When valid) Gets or Sets whether to reverse the direction of the fitted feature or not
        /// </summary>
        public bool ReverseDirection { get; set; }

        /// <summary>
        /// Gets or Sets whether to lock the radius and if so to what value
        /// </summary>
        public Nullable<double> LockRadius { get; set; }
    }
}
