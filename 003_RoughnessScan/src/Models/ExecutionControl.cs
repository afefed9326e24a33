/*
 * Holds the scan execution settings as change-notifying properties, with their starting values
 * assigned in the constructor.
 */
namespace RoughnessScan.Models
{
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using System.Runtime.CompilerServices;
    using System.Xml.Serialization;

    public class ExecutionControl : NotifyPropertyViewModel
    {
        public int AvoidanceMove { get => Get<int>(); set => Set(value); }
        public double AvoidanceMoveDistance { get => Get<double>(); set => Set(value); }
        public bool UseClearancePlane { get => Get<bool>(); set => Set(value); }
        public bool AutoWrist { get => Get<bool>(); set => Set(value); }
        public double ScanSpeed { get => Get<double>(); set => Set(value); }
        public double OffsetDistance { get => Get<double>(); set => Set(value); }
        public int PointDensity { get => Get<int>(); set => Set(value); }


        /// <summary>
        /// Each default goes through Set like any later assignment, so whatever the base class does
        /// on a change also runs for these initial values.
        /// </summary>
        public ExecutionControl()
        {
            AvoidanceMove = 2;
            AvoidanceMoveDistance = 10.0;
            UseClearancePlane = true;
            AutoWrist = true;
            ScanSpeed = 0.5;
            OffsetDistance = 0.04;
            PointDensity = 500;
        }

    }

}
