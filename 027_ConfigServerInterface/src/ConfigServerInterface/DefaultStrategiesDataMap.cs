/*
 * Keeps one shared, static table that maps each feature type to the strategy treated as its
 * default, and turns probing path names into localized labels. Callers fill the table with
 * PopulateMap. It first calls Initialize, which clears the table and seeds it with strategies
 * whose machine mode is Still and whose sensor type is RSPP. It then lets strategies flagged
 * IsDefault override those entries. GetNameFromFeatureType reads the table and returns an empty
 * string for feature types that have no entry.
 */
using System.Collections.Generic;

namespace ConfigServerInterface
{
    public static class DefaultStrategiesDataMap
    {
        /// <summary>
        /// Shared by all callers and replaced on each Initialize; it holds at most one strategy per
        /// feature type.
        /// </summary>
        private static readonly Dictionary<EnumTypes.FeatureTypeEnum, StrategyData> Map =
            new Dictionary<EnumTypes.FeatureTypeEnum, StrategyData>();

        public static void Initialize(List<StrategyData> strategiesData)
        {
            // Clearing first means the table reflects only the latest list, not a merge with
            // earlier calls.
            Map.Clear();
            foreach (var r in strategiesData)
            {
                if (r == null)
                {
                    continue;
                }

                // MachineMode and SensorType are held as strings, so they are compared against the
                // enum member names, exactly and case-sensitively.
                if (r.MachineMode == EnumTypes.MachineModeEnum.Still.ToString())
                {
                    if (r.SensorType == EnumTypes.SensorTypeEnum.RSPP.ToString())
                    {
                        // The indexer overwrites, so when several entries share a feature type the
                        // last one in the list wins.
                        Map[r.FeatureType] = r;
                    }
                }
            }
        }

        /// <summary>
        /// Example: for one feature type, an earlier Still/RSPP strategy A and a later IsDefault
        /// strategy B leave B in the table. This holds whatever B's mode or sensor is. If only A
        /// exists, A stays.
        /// </summary>
        public static void PopulateMap(List<StrategyData> strategiesData)
        {
            Initialize(strategiesData);

            foreach (var r in strategiesData)
            {
                if (r != null && r.IsDefault)
                {
                    // IsDefault entries win over the seeded ones. Among several IsDefault entries
                    // for the same type, the last one wins.
                    Map[r.FeatureType] = r;
                }
            }
        }

        /// <summary>
        /// Returns an empty string for types that neither pass of PopulateMap has added.
        /// </summary>
        public static string GetNameFromFeatureType(EnumTypes.FeatureTypeEnum type)
        {
            if (Map.ContainsKey(type))
            {
                return Map[type].ProbingPathName;
            }

            return string.Empty;
        }

        /// <summary>
        /// Matching is exact and case-sensitive. A null or unlisted name falls through to the
        /// unmanaged-strategy label, so DisplayProbingPathName is never left empty by this method.
        /// </summary>
        public static string MapDisplayName(string ProbingPathName)
        {
            if (ProbingPathName == "TTP_STRATEGY")
            {
                return CommonResources.Properties.Resources.TTP_Strategy_Label;
            }
            if (ProbingPathName == "ADAPTIVE_CIRCLE_SCAN")
            {
                return CommonResources.Properties.Resources.Adaptive_Circle_Scan_Label;
            }
            if (ProbingPathName == "GAGE_SCAN_CALIBRATION")
            {
                return CommonResources.Properties.Resources.Gage_Scan_Calibration_Label;
            }
            if (ProbingPathName == "ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN")
            {
                return CommonResources.Properties.Resources.AdaptiveConeConcentricCircle;
            }
            if (ProbingPathName == "ADAPTIVE_CONE_LINE_SCAN")
            {
                return CommonResources.Properties.Resources.Adaptive_Cone_Line_Scan_Label;
            }
            if (ProbingPathName == "ADAPTIVE_CYLINDER_LINE_SCAN")
            {
                return CommonResources.Properties.Resources.Adaptive_Cylinder_Line_Scan;
            }
            if (ProbingPathName == "ADAPTIVE_CYLINDER_SPIRAL_SCAN")
            {
                return CommonResources.Properties.Resources.Adaptive_Cylinder_Spiral_Scan;
            }
            if (ProbingPathName == "ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN")
            {
                return CommonResources.Properties.Resources.AdaptiveCylinderConcentricCircleScan;
            }
            if (ProbingPathName == "CYLINDER_CENTERING_THREAD_SCAN")
            {
                return CommonResources.Properties.Resources.CylinderCenteringThreadScanLabel;
            }
            if (ProbingPathName == "ADAPTIVE_LINEAR_SCAN")
            {
                return CommonResources.Properties.Resources.Adaptive_Linear_Scan_Label;
            }
            if (ProbingPathName == "TTP_PLANE_CIRCLE")
            {
                return CommonResources.Properties.Resources.TTPPlaneCircle;
            }
            if (ProbingPathName == "TTP_FREEFORM_PLANE")
            {
                return CommonResources.Properties.Resources.TTPFreeFormPlane;
            }
            if (ProbingPathName == "TTP_USERDEFINED_PLANE")
            {
                return CommonResources.Properties.Resources.TTPUserDefinedPlane;
            }
            if (ProbingPathName == "ADAPTIVE_FREEFORM_PLANE_SCAN")
            {
                return CommonResources.Properties.Resources.AdaptiveFreeFormPlaneScan;
            }
            if (ProbingPathName == "ADAPTIVE_PLANE_CIRCLE_SCAN")
            {
                return CommonResources.Properties.Resources.Adaptive_Plane_Circle_Scan;
            }
            if (ProbingPathName == "ADAPTIVE_PLANE_LINE_SCAN")
            {
                return CommonResources.Properties.Resources.Adaptive_Plane_Line_Scan_Label;
            }
            if (ProbingPathName == "TTP_BOX")
            {
                return CommonResources.Properties.Resources.TTP_BOX_Label;
            }
            if (ProbingPathName == "SELF_CENTERING_POINT")
            {
                return CommonResources.Properties.Resources.Self_Centering_Point;
            }

            return CommonResources.Properties.Resources.Unmanaged_Strategy_Label;
        }
    }
}
