/*
 * Maps a sensor type, feature type and mode to the probing strategies a user may pick. Each
 * Strategy pairs a localized display label from Resources with a fixed ProbingPathName identifier.
 * Every call builds a fresh ObservableCollection with new Strategy objects, so callers can bind to
 * or change them without affecting any other list. The consistent list is the detailed one and
 * branches on feature type only for TTP in DCC mode. The unconsistent list and the initial default
 * depend on sensor type alone, and the initial default equals the first consistent entry whenever
 * that list is non-empty.
 */
using System.Collections.ObjectModel;
using CommonResources.Properties;
using ConfigServerBridge.OptimizeSensorWindow;
using EnumTypes;

namespace Models
{
    public static class StrategyCreator
    {
        /// <summary>
        /// Ignores type and mode. Laser and SurfaceDistance get only UNMANAGED, and every other
        /// sensor type gets only TTP_STRATEGY, including types for which the consistent list is
        /// empty.
        /// </summary>
        public static ObservableCollection<Strategy> CreateAvailableUnconsistentStrategiesListForSensor(SensorTypeEnum sensorType, FeatureTypeEnum type, ModeTypeEnum mode)
        {
            if (sensorType == SensorTypeEnum.SurfaceDistance || sensorType == SensorTypeEnum.Laser)
            {
                return new ObservableCollection<Strategy>()
                {
                    new Strategy()
                    {
                        // DisplayProbingPathName is the localized text shown to the user, while
                        // ProbingPathName is a fixed identifier that is the same in every culture.
                        DisplayProbingPathName = Resources.Unmanaged_Strategy_Label,
                        ProbingPathName = "UNMANAGED"
                    }
                };
            }

            return new ObservableCollection<Strategy>()
            {
                new Strategy()
                {
                    DisplayProbingPathName = Resources.TTP_Strategy_Label,
                    ProbingPathName = "TTP_STRATEGY"
                }
            };
        }

        /// <summary>
        /// Checks run in order and the first match returns: TTP with DCC by feature type, then TTP
        /// with MANUAL, then Laser or SurfaceDistance, then Vision. For example, (TTP, Plane, DCC)
        /// yields seven strategies while (TTP, Plane, MANUAL) yields one.
        /// </summary>
        public static ObservableCollection<Strategy> CreateAvailableConsistentStrategiesListForSensor(SensorTypeEnum sensorType, FeatureTypeEnum type, ModeTypeEnum mode)
        {
            if (sensorType == SensorTypeEnum.TTP && mode == ModeTypeEnum.DCC)
            {
                // Each feature branch lists TTP_STRATEGY first, so index 0 is the plain touch
                // strategy in every DCC list.
                if (type == FeatureTypeEnum.Sphere)
                {
                    // Sphere adds SELF_CENTERING_POINT as its only alternative to plain TTP.
                    return new ObservableCollection<Strategy>()
                    {
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTP_Strategy_Label,
                            ProbingPathName = "TTP_STRATEGY"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Self_Centering_Point,
                            ProbingPathName = "SELF_CENTERING_POINT"
                        }
                    };
                }

                // Plane offers the most choices, seven entries: the adaptive scans followed by the
                // TTP plane variants.
                if (type == FeatureTypeEnum.Plane)
                {
                    return new ObservableCollection<Strategy>()
                    {
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTP_Strategy_Label,
                            ProbingPathName = "TTP_STRATEGY"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.AdaptiveFreeFormPlaneScan,
                            ProbingPathName = "ADAPTIVE_FREEFORM_PLANE_SCAN"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Adaptive_Plane_Circle_Scan,
                            ProbingPathName = "ADAPTIVE_PLANE_CIRCLE_SCAN"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Adaptive_Plane_Line_Scan_Label,
                            ProbingPathName = "ADAPTIVE_PLANE_LINE_SCAN"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTPFreeFormPlane,
                            ProbingPathName = "TTP_FREEFORM_PLANE"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTPPlaneCircle,
                            ProbingPathName = "TTP_PLANE_CIRCLE"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTPUserDefinedPlane,
                            ProbingPathName = "TTP_USERDEFINED_PLANE"
                        }
                    };
                }

                // Circle and Line each add one adaptive scan after TTP_STRATEGY.
                if (type == FeatureTypeEnum.Circle)
                {
                    return new ObservableCollection<Strategy>()
                    {
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTP_Strategy_Label,
                            ProbingPathName = "TTP_STRATEGY"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Adaptive_Circle_Scan_Label,
                            ProbingPathName = "ADAPTIVE_CIRCLE_SCAN"
                        }
                    };
                }

                if (type == FeatureTypeEnum.Line)
                {
                    return new ObservableCollection<Strategy>()
                    {
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTP_Strategy_Label,
                            ProbingPathName = "TTP_STRATEGY"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Adaptive_Linear_Scan_Label,
                            ProbingPathName = "ADAPTIVE_LINEAR_SCAN"
                        }
                    };
                }

                // Cylinder offers five entries and Cone, below, offers three.
                if (type == FeatureTypeEnum.Cylinder)
                {
                    return new ObservableCollection<Strategy>()
                    {
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTP_Strategy_Label,
                            ProbingPathName = "TTP_STRATEGY"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Adaptive_Cylinder_Line_Scan,
                            ProbingPathName = "ADAPTIVE_CYLINDER_LINE_SCAN"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Adaptive_Cylinder_Spiral_Scan,
                            ProbingPathName = "ADAPTIVE_CYLINDER_SPIRAL_SCAN"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.AdaptiveCylinderConcentricCircleScan,
                            ProbingPathName = "ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.CylinderCenteringThreadScanLabel,
                            ProbingPathName = "CYLINDER_CENTERING_THREAD_SCAN"
                        }
                    };
                }

                // Cone lists the concentric-circle scan before the line scan, whereas Cylinder
                // puts its line scan first; the collection keeps the order written here.
                if (type == FeatureTypeEnum.Cone)
                {
                    return new ObservableCollection<Strategy>()
                    {
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.TTP_Strategy_Label,
                            ProbingPathName = "TTP_STRATEGY"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.AdaptiveConeConcentricCircle,
                            ProbingPathName = "ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN"
                        },
                        new Strategy()
                        {
                            DisplayProbingPathName = Resources.Adaptive_Cone_Line_Scan_Label,
                            ProbingPathName = "ADAPTIVE_CONE_LINE_SCAN"
                        }
                    };
                }

                // Any other feature type under TTP and DCC gets only TTP_STRATEGY.
                return new ObservableCollection<Strategy>(){ new Strategy() {
                                                             DisplayProbingPathName = Resources.TTP_Strategy_Label,
                                                             ProbingPathName = "TTP_STRATEGY"
                                                             } };
            }

            // MANUAL mode ignores feature type, so every feature gets the single TTP_STRATEGY
            // entry.
            if (sensorType == SensorTypeEnum.TTP && mode == ModeTypeEnum.MANUAL)
            {
                return new ObservableCollection<Strategy>()
                {
                    new Strategy()
                    {
                        DisplayProbingPathName = Resources.TTP_Strategy_Label,
                        ProbingPathName = "TTP_STRATEGY"
                    }
                };
            }

            // Reached for Laser and SurfaceDistance in any mode, since the TTP checks above never
            // match them.
            if (sensorType == SensorTypeEnum.SurfaceDistance || sensorType == SensorTypeEnum.Laser)
            {
                return new ObservableCollection<Strategy>()
                {
                    new Strategy()
                    {
                        DisplayProbingPathName = Resources.Unmanaged_Strategy_Label,
                        ProbingPathName = "UNMANAGED"
                    }
                };
            }

            // Vision gets TTP_STRATEGY, the same path name the touch probe uses, whatever the
            // feature type and mode.
            if (sensorType == SensorTypeEnum.Vision)
            {
                return new ObservableCollection<Strategy>()
                {
                    new Strategy()
                    {
                        DisplayProbingPathName = Resources.TTP_Strategy_Label,
                        ProbingPathName = "TTP_STRATEGY"
                    }
                };
            }
            // Any remaining case, such as TTP in a mode other than DCC or MANUAL, or a sensor type
            // not named above, gets an empty collection rather than null, so a binding sees no
            // choices.
            return new ObservableCollection<Strategy>();
        }

        /// <summary>
        /// Returns a single new Strategy rather than a collection, and the caller owns that
        /// instance.
        /// </summary>
        public static Strategy CreateInitialStrategyDefaultForSensorType(SensorTypeEnum type)
        {
            // Vision shares TTP's default, matching the TTP_STRATEGY entry that both lists give
            // Vision.
            if (type == SensorTypeEnum.Vision || type == SensorTypeEnum.TTP)
            {
                return new Strategy()
                {
                    DisplayProbingPathName = Resources.TTP_Strategy_Label,
                    ProbingPathName = "TTP_STRATEGY"
                };
            }

            // Laser and SurfaceDistance start as unmanaged, matching the only entry that both
            // strategy lists give them.
            if (type == SensorTypeEnum.Laser || type == SensorTypeEnum.SurfaceDistance)
            {
                return new Strategy()
                {
                    DisplayProbingPathName = Resources.Unmanaged_Strategy_Label,
                    ProbingPathName = "UNMANAGED"
                };
            }

            // Sensor types other than the four above get null, so callers must check the result
            // before reading its fields.
            return null;
        }
    }
}
