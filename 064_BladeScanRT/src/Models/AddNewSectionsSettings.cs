/*
 * Settings for adding new blade sections, with each value stored through the base class's Get and
 * Set. copyValuesFrom copies only some of the values from another instance.
 */
using Cannoli.v4_0.Base;
using Cannoli.Interfaces.ViewModels;

namespace BladeScanRT.Models
{
    public class AddNewSectionsSettings : NotifyPropertyViewModel
    {
        public int NosePosition { get => Get<int>(); set => Set(value); }

        public double MinDistance { get => Get<double>(); set => Set(value); }

        public double MaxDistance { get => Get<double>(); set => Set(value); }

        public double RadialZone { get => Get<double>(); set => Set(value); }

        public double SkewAngle { get => Get<double>(); set => Set(value); }

        public int Levels { get => Get<int>(); set => Set(value); }

        public double StartHeight { get => Get<double>(); set => Set(value); }

        public double EndHeight { get => Get<double>(); set => Set(value); }

        /// <summary>
        /// Copies the distance, radial zone, skew and nose values; Levels, StartHeight and
        /// EndHeight keep their current values.
        /// </summary>
        public void copyValuesFrom(AddNewSectionsSettings newSettings)
        {
            MinDistance = newSettings.MinDistance;
            MaxDistance = newSettings.MaxDistance;
            RadialZone = newSettings.RadialZone;
            SkewAngle = newSettings.SkewAngle;
            NosePosition = newSettings.NosePosition;
        }
    }
}
