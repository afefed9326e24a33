using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using ProtoBuf;

namespace BlueFire.Core.Data.Measurements.Data
{
    /// <summary>
    /// With no compensation computed, the transform stays at Identity, so applying it leaves
    /// positions unchanged.
    /// </summary>
    public class CompensationResult
    {
        /// <summary>
        /// Fit quality of the calculation 
        /// </summary>
        public FitResult FitResult { get; set; }

        /// <summary>
        /// calculated compensation
        /// </summary>
        public Transform CompensationTransform { get; set; } = Transform.Identity;
    }
}
