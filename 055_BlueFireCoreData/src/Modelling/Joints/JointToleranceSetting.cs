/*
 * This builds joint sets of per-joint tolerances, one for position and one for destination, by
 * mapping each joint's tolerance type to a value. The values start from built-in defaults in two
 * shared AxisTolerance objects. On the first public call, Initialize overwrites them in place from
 * the configuration service if one is registered. Both public methods run Initialize before
 * reading, so configured values apply from the first lookup on. After that first attempt the flag
 * stops any further reading.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Joints
{
    public static class JointToleranceSetting
    {
        /// <summary>
        /// The fields are readonly, but the properties of the objects are mutable; Initialize
        /// replaces these defaults in place.
        /// </summary>
        private static readonly AxisTolerance PositionTolerance = new AxisTolerance(){Rotational = 0.005, Linear = 0.05, Table = 0.1, Slider = 0.1};
        private static readonly AxisTolerance DestinationTolerance = new AxisTolerance(){Rotational = 0.02, Linear = 0.1, Table = 0.1, Slider = 0.15 };
        /// <summary>
        /// This is set in Initialize's finally block, so the configuration is read at most once,
        /// even if the service is missing or reading throws.
        /// </summary>
        private static bool _isInitialize = false;

        /// <summary>
        /// This maps a tolerance type to a position tolerance; UserJoint and any unlisted type both
        /// give 1e-06.
        /// </summary>
        private static double GetJointTolerance(ToleranceType jointType)
        {
            switch (jointType)
            {
                case ToleranceType.Rotational:
                    return PositionTolerance.Rotational;
                case ToleranceType.Linear:
                    return PositionTolerance.Linear;
                case ToleranceType.Table:
                    return PositionTolerance.Table;
                case ToleranceType.Slider:
                    return PositionTolerance.Slider;
                case ToleranceType.UserJoint:
                    return 1e-06;
                default:
                    return 1e-06;
            }
        }

        /// <summary>
        /// This creates a joint set the size of the list and fills index i from the type at i. With
        /// no configuration service, [Rotational, Linear, UserJoint] gives [0.005, 0.05, 1e-06]; an
        /// empty list gives an empty set.
        /// </summary>
        public static JointSet GetJointsTolerance(List<ToleranceType> joints)
        {
            Initialize();
            JointSet tolerances = new JointSet(joints.Count);
            for (int i = 0; i < joints.Count; i++)
            {
                tolerances[i] = GetJointTolerance(joints[i]);
            }
            return tolerances;
        }
        /// <summary>
        /// This is the same mapping as GetJointTolerance, but it reads the destination values, such
        /// as 0.02 rather than 0.005 for Rotational by default.
        /// </summary>
        private static double GetDestinationAxisTolerance(ToleranceType jointType)
        {
            switch (jointType)
            {
                case ToleranceType.Rotational:
                    return DestinationTolerance.Rotational;
                case ToleranceType.Linear:
                    return DestinationTolerance.Linear;
                case ToleranceType.Table:
                    return DestinationTolerance.Table;
                case ToleranceType.Slider:
                    return DestinationTolerance.Slider;
                case ToleranceType.UserJoint:
                    return 1e-06;
                default:
                    return 1e-06;
            }
        }
        /// <summary>
        /// This mirrors GetJointsTolerance using destination values; with no service, [Slider,
        /// Table] gives [0.15, 0.1].
        /// </summary>
        public static JointSet GetDestinationJointsTolerance(List<ToleranceType> joints)
        {
            Initialize();
            JointSet tolerances = new JointSet(joints.Count);
            for (int i = 0; i < joints.Count; i++)
            {
                tolerances[i] = GetDestinationAxisTolerance(joints[i]);
            }
            return tolerances;
        }

        /// <summary>
        /// This runs once per process: it fetches the configuration service and copies the eight
        /// values from the two configuration sections into the shared objects.
        /// </summary>
        private static void Initialize()
        {
            if (_isInitialize)
                return;

            try
            {
                var _configService = LanreFen.BlueFire.Core.InversionOfControl.Services.Get<IConfigurationService>();

                // With no service the method returns and the finally block still sets the flag, so
                // the built-in defaults stay for good.
                if (_configService == null)
                    return;

                // The assignments run one by one, so if a later read throws, the values already
                // assigned stay in place and the rest keep their defaults.
                PositionTolerance.Rotational = _configService.Configuration.GetValue<double>("JointToleranceSettings", "RotationalJoint");
                PositionTolerance.Linear = _configService.Configuration.GetValue<double>("JointToleranceSettings", "LinearJoint");
                PositionTolerance.Table = _configService.Configuration.GetValue<double>("JointToleranceSettings", "TableJoint");
                PositionTolerance.Slider = _configService.Configuration.GetValue<double>("JointToleranceSettings", "SliderJoint");

                DestinationTolerance.Rotational = _configService.Configuration.GetValue<double>("DestinationToleranceSettings", "RotationalJoint");
                DestinationTolerance.Linear = _configService.Configuration.GetValue<double>("DestinationToleranceSettings", "LinearJoint");
                DestinationTolerance.Table = _configService.Configuration.GetValue<double>("DestinationToleranceSettings", "TableJoint");
                DestinationTolerance.Slider = _configService.Configuration.GetValue<double>("DestinationToleranceSettings", "SliderJoint");
            }
            catch (Exception)
            {
                // A failure is swallowed, so callers always get a result built from whatever
                // values are held at that point.
                return;
            }
            finally
            {
                // This runs on every exit path, including the early return and the catch, so
                // Initialize never retries.
                _isInitialize = true;
            }
        }

    }

    /// <summary>
    /// A mutable holder with one tolerance value for each of the four joint categories that have
    /// configurable values.
    /// </summary>
    class AxisTolerance
    {
        public double Rotational { set; get; }
        public double Linear { set; get; }
        public double Table { set; get; }
        public double Slider { set; get; }
    }
}
