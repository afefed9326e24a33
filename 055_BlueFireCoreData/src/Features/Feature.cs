using BlueFire.Core.Data.Interfaces;
using BlueFire.Core.Data.Modelling;
using LanreFen.BlueFire.Core.Math;
using BlueFire.Core.Data.Features.Behaviours;
using BlueFire.Core.Data.Features.Constraints;
using System.Collections.Generic;
using BlueFire.Core.Data.Features.MeasurementSettings;
using LanreFen.BlueFire.Core.Data;
using System;

namespace BlueFire.Core.Data.Features
{
    /// <summary>
    /// A collection of measurement coordinates, which can be utilized to find a delta transformation.
    /// </summary>
    [Serializable]
    public class Feature : VisualItem, IMeasurable
    {
        #region MemberVariables

        /// <summary>
        /// settings to be used when measuring a feature on a part.
        /// </summary>
        public FeatureMeasurementSettings MeasurementSettings { get; set; }
        
        /// <summary>
        /// ID's of features which are the basis for calculating this features characteristic.
        /// </summary>
        public List<BfKey> Inputs { get; set; } = new List<BfKey>();

        /// <summary>
        /// indicates if certain information (like a measurement result) is valid for this feature
        /// </summary>
        public bool? IsValid { get; set; }

        /// <summary>
        /// name of the datum for this feature
        /// </summary>
        public string Datum { get; set; }

        /// <summary>
        ///  defines how this feature's characteristic has been created.
        /// </summary>
        public CreationBehaviour Behaviour { get; set; }

        /// <summary>
        /// defines the desired geometry (e.g. Circle, Plane, Cylinder, Sphere) of the feature's characteristic.
        /// </summary>
        public BlueFire.Core.Data.Features.Constraints.FeatureConstraint Constraint { get; set; }

        /// <summary>
        /// in case of a circle constraint, contains information about optional rings which can used when measuring a ring circle.
        /// </summary>
        public Ring Ring { get; set; }

        /// <summary>
        /// the actual geometry (e.g. Circle, Plane, Cylinder, Sphere) of the feature's characteristic.
        /// </summary>
        public GeometryType Geometry { get; set; }
        
        // fit result from simulation
        public BlueFire.Core.Data.Fitting.FitResult FitResult { get; set; }

        /// <summary>
        /// Marks a feature that was imported rather than created here.
        /// </summary>
        public bool IsImported { get; set; }

        #endregion
    }
}
