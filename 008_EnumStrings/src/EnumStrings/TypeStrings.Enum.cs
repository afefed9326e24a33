/*
 * Translates enum members and raw option or strategy strings into display labels taken from
 * Resources, and converts enum members to and from command strings. TypeStringsTwoWay keeps a
 * BiDictionary so a member and its command string can each be looked up from the other.
 * TypeStrings keeps a one-way Dictionary from a key to a label. Each concrete class exposes a
 * static Instance whose construction runs the overridden PopulateMap, so its table fills the first
 * time the class is used. SensorTypeDefaultLabels stands apart: its static map stays empty until
 * initialize() is called, and Value reads from it afterwards.
 */
using CommonResources.Properties;
using Core;
using System;
using System.Collections.Generic;
using System.Linq;

namespace EnumStrings
{

    #region Base Classes

    public abstract class TypeStringsTwoWay<TType>
    {
        /// <summary>
        /// The field is static in a generic class, so there is one map per closed TType.
        /// FeatureTypeStrings, MachineModeStrings and ParameterDataTypeStrings each get their own
        /// table because their TType differs.
        /// </summary>
        protected static Services.BiDictionary<TType, string> map = new Services.BiDictionary<TType, string>();

        /// <summary>
        /// The base constructor calls this before any derived constructor body runs, so overrides
        /// must not read state that a derived constructor sets up.
        /// </summary>
        protected abstract void PopulateMap();

        /// <summary>
        /// Reverse lookup on the exact string stored by PopulateMap. For example,
        /// FeatureTypeStrings.Instance.Type("CIRCLE") yields FeatureTypeEnum.Circle.
        /// </summary>
        public TType Type(string commandString)
        {
            return map[commandString];
        }

        /// <summary>
        /// Forward lookup. For example, MachineModeStrings.Instance.String(MachineModeEnum.Manual)
        /// yields "MANUAL".
        /// </summary>
        public string String(TType type)
        {
            return map[type];
        }

        protected TypeStringsTwoWay()
        {
            // Replacing the shared map before populating gives each construction an empty table,
            // so the Add calls in PopulateMap do not meet pairs left by an earlier instance of the
            // same TType. It also means a new instance discards the table that earlier lookups
            // used.
            map = new Services.BiDictionary<TType, string>();
            PopulateMap();
        }

    }

    /// <summary>
    /// Base for one-way code-to-label lookups. Each instance holds its own map, so
    /// ParameterToggleOptionsLabels and StrategyNameLabels, both over string, keep separate
    /// dictionaries.
    /// </summary>
    public abstract class TypeStrings<TType>
    {
        /// <summary>
        /// Assigned in each constructor and owned by that instance alone.
        /// </summary>
        protected Dictionary<TType, string> map;

        /// <summary>
        /// The constructor calls this once. Get may call it again, but only when the map is empty.
        /// </summary>
        protected abstract void PopulateMap();

        /// <summary>
        /// A key that is not in the map makes the Dictionary indexer throw KeyNotFoundException.
        /// For example, SensorTypeLabels.Instance.Get(SensorTypeEnum.Vision) throws if vision was
        /// disabled when the instance was built.
        /// </summary>
        public string Get(TType type)
        {
            PopulateEmptyMap();
            return map[type];
        }

        /// <summary>
        /// Refills only when the map is completely empty.
        /// </summary>
        private void PopulateEmptyMap()
        {
            // Because the refill runs only on an empty map, the Add-based overrides never hit
            // duplicate keys here. Every subclass shown adds at least two entries, so after
            // construction this check normally passes straight to the lookup.
            if (!map.Any()) { PopulateMap(); }
        }

        protected TypeStrings()
        {
            // The per-instance map must exist before PopulateMap runs, because overrides write
            // into it.
            map = new Dictionary<TType, string>();
            PopulateMap();
        }

    }
    #endregion

    #region Classes with Support Code

    /// <summary>
    /// Labels for FeatureTypeEnum. This table covers many more members than FeatureTypeStrings has
    /// command strings for.
    /// </summary>
    public class FeatureTypeLabels : TypeStrings<EnumTypes.FeatureTypeEnum>
    {
        /// <summary>
        /// Created on first access to the class, and creating it fills the table.
        /// </summary>
        public static FeatureTypeLabels Instance = new FeatureTypeLabels();

        protected override void PopulateMap()
        {
            // Entries are set through the indexer rather than with Add, so a repeated key would
            // overwrite the earlier label instead of throwing.
            map[EnumTypes.FeatureTypeEnum.VectorPoint] =	Resources.Vector_Point;
            map[EnumTypes.FeatureTypeEnum.SurfacePoint] =	Resources.Surface_Point;
            map[EnumTypes.FeatureTypeEnum.EdgePoint] =	Resources.Edge_Point;
            map[EnumTypes.FeatureTypeEnum.Line] =	Resources.Line;
            map[EnumTypes.FeatureTypeEnum.Plane] =	Resources.Plane;
            map[EnumTypes.FeatureTypeEnum.Circle] =	Resources.Circle;
            map[EnumTypes.FeatureTypeEnum.Ellipse] =	Resources.Ellipse;
            map[EnumTypes.FeatureTypeEnum.SquareSlot] =	Resources.SquareSlot;
            map[EnumTypes.FeatureTypeEnum.RoundSlot] =	Resources.Round_Slot_Label;
            map[EnumTypes.FeatureTypeEnum.NotchSlot] =	Resources.Notch_Slot_Label;
            map[EnumTypes.FeatureTypeEnum.Polygon] =	Resources.Polygon_Label;
            map[EnumTypes.FeatureTypeEnum.Cylinder] =	Resources.Cylinder_Label;
            map[EnumTypes.FeatureTypeEnum.Cone] =	Resources.Cone_Label;
            map[EnumTypes.FeatureTypeEnum.Sphere] =	Resources.Sphere;
            map[EnumTypes.FeatureTypeEnum.AnglePoint] =	Resources.Angle_Point;
            map[EnumTypes.FeatureTypeEnum.CornerPoint] =	Resources.Corner_Point;
            map[EnumTypes.FeatureTypeEnum.HighPoint] =	Resources.High_Point;
            map[EnumTypes.FeatureTypeEnum.ScanFeat] =	Resources.Scan;
            map[EnumTypes.FeatureTypeEnum.Alignment] =	Resources.Alignment;
            map[EnumTypes.FeatureTypeEnum.Blob] = Resources.Blob;
            map[EnumTypes.FeatureTypeEnum.Profile2D] = Resources.Profile2D;
            map[EnumTypes.FeatureTypeEnum.ConstructedFeature] = Resources.ConstructedFeature;
            map[EnumTypes.FeatureTypeEnum.Datum] = Resources.Datum;
            map[EnumTypes.FeatureTypeEnum.Dimension] = Resources.Dimension;
            map[EnumTypes.FeatureTypeEnum.WorkPlane] = Resources.WorkPlane;
            map[EnumTypes.FeatureTypeEnum.Comment] = Resources.Comment;
            map[EnumTypes.FeatureTypeEnum.NoManaged] = Resources.NoManaged;
            map[EnumTypes.FeatureTypeEnum.Calibrate] = Resources.Calibrate_Feature;
            map[EnumTypes.FeatureTypeEnum.ColumnSlot] = Resources.ColumnSlot_Feature;
            map[EnumTypes.FeatureTypeEnum.Curve] = Resources.Curve_Feature;
            map[EnumTypes.FeatureTypeEnum.Custom] = Resources.Custom_Feature;
            map[EnumTypes.FeatureTypeEnum.ExternalSensorSearch] = Resources.ExternalSensorSearch_Feature;
            map[EnumTypes.FeatureTypeEnum.GlobalRotation] = Resources.GlobalRotation_Feature;
            map[EnumTypes.FeatureTypeEnum.Goto] = Resources.Goto_Feature;
            map[EnumTypes.FeatureTypeEnum.Laser] = Resources.Laser_Feature;
            map[EnumTypes.FeatureTypeEnum.Measure] = Resources.Measure_Feature;
            map[EnumTypes.FeatureTypeEnum.Oblong] = Resources.Oblong_Feature;
            map[EnumTypes.FeatureTypeEnum.Oval] = Resources.Oval_Feature;
            map[EnumTypes.FeatureTypeEnum.Pattern] = Resources.Pattern_Feature;
            map[EnumTypes.FeatureTypeEnum.Point] = Resources.Point_Feature;
            map[EnumTypes.FeatureTypeEnum.Rectangle] = Resources.Rectangle_Feature;
            map[EnumTypes.FeatureTypeEnum.SensorSearch] = Resources.SensorSearch_Feature;
            map[EnumTypes.FeatureTypeEnum.Simple] = Resources.Simple_Feature;
            map[EnumTypes.FeatureTypeEnum.Slot] = Resources.Slot_Feature;
            map[EnumTypes.FeatureTypeEnum.StructuredCylinder] = Resources.StructuredCylinder_Feature;
            map[EnumTypes.FeatureTypeEnum.StructuredLight] = Resources.StructuredLight_Feature;
            map[EnumTypes.FeatureTypeEnum.Thickness] = Resources.Thickness_Feature;
            map[EnumTypes.FeatureTypeEnum.Torus] = Resources.Torus_Feature;
            map[EnumTypes.FeatureTypeEnum.Touch] = Resources.Touch_Feature;
            map[EnumTypes.FeatureTypeEnum.Vector] = Resources.Vector_Feature;
            map[EnumTypes.FeatureTypeEnum.XAxis] = Resources.XAxis_Feature;
            map[EnumTypes.FeatureTypeEnum.YAxis] = Resources.YAxis_Feature;
            map[EnumTypes.FeatureTypeEnum.ZAxis] = Resources.ZAxis_Feature;
            map[EnumTypes.FeatureTypeEnum.ZAxis1] = Resources.ZAxis1_Feature;
            map[EnumTypes.FeatureTypeEnum.ZAxis2] = Resources.ZAxis2_Feature;
        }
    }

    /// <summary>
    /// Only the 21 members added below have a command string. For example, Datum has a label in
    /// FeatureTypeLabels but no entry in this map.
    /// </summary>
    public class FeatureTypeStrings : TypeStringsTwoWay<EnumTypes.FeatureTypeEnum>
    {
        public static readonly FeatureTypeStrings Instance = new FeatureTypeStrings();
        protected override void PopulateMap()
        {
            // Entries are added in a different order from FeatureTypeLabels; the order does not
            // affect lookups.
            map.Add(EnumTypes.FeatureTypeEnum.VectorPoint, "VECTOR_POINT");
            map.Add(EnumTypes.FeatureTypeEnum.Line, "LINE");
            map.Add(EnumTypes.FeatureTypeEnum.Plane, "PLANE");
            map.Add(EnumTypes.FeatureTypeEnum.Circle, "CIRCLE");
            map.Add(EnumTypes.FeatureTypeEnum.Ellipse, "ELLIPSE");
            map.Add(EnumTypes.FeatureTypeEnum.SquareSlot, "SQUARE_SLOT");
            map.Add(EnumTypes.FeatureTypeEnum.RoundSlot, "ROUND_SLOT");
            map.Add(EnumTypes.FeatureTypeEnum.NotchSlot, "NOTCH_SLOT");
            map.Add(EnumTypes.FeatureTypeEnum.Polygon, "POLYGON");
            map.Add(EnumTypes.FeatureTypeEnum.Cylinder, "CYLINDER");
            map.Add(EnumTypes.FeatureTypeEnum.Cone, "CONE");
            map.Add(EnumTypes.FeatureTypeEnum.Sphere, "SPHERE");
            map.Add(EnumTypes.FeatureTypeEnum.SurfacePoint, "SURFACE_POINT");
            map.Add(EnumTypes.FeatureTypeEnum.EdgePoint, "EDGE_POINT");
            map.Add(EnumTypes.FeatureTypeEnum.AnglePoint, "ANGLE_POINT");
            map.Add(EnumTypes.FeatureTypeEnum.CornerPoint, "CORNER_POINT");
            map.Add(EnumTypes.FeatureTypeEnum.HighPoint, "HIGH_POINT");
            map.Add(EnumTypes.FeatureTypeEnum.ScanFeat, "SCAN");
            map.Add(EnumTypes.FeatureTypeEnum.Alignment, "ALIGNMENT");
            map.Add(EnumTypes.FeatureTypeEnum.Blob, "BLOB");
            map.Add(EnumTypes.FeatureTypeEnum.Profile2D, "PROFILE_2D");
        }
    }

    /// <summary>
    /// Keys are raw option strings compared with the Dictionary's default, case-sensitive comparer.
    /// "Box" and "Circular" must be passed in that exact mixed case while the other keys are
    /// uppercase, so Get("BOX") throws KeyNotFoundException.
    /// </summary>
    public class ParameterToggleOptionsLabels : TypeStrings<string>
    {
        public static ParameterToggleOptionsLabels Instance = new ParameterToggleOptionsLabels();

        protected override void PopulateMap()
        {
            // Dictionary.Add throws ArgumentException on a repeated key. Any duplicate added here
            // would surface while the static Instance is being initialized.
            map.Add("THEORETICAL", Resources.Theoretical);
            map.Add("ACTUAL", Resources.Actual);
            map.Add("NONE", Resources.None);
            map.Add("SURFACE", Resources.Surface);
            map.Add("EDGE", Resources.Edge);
            map.Add("BOTH", Resources.Both);
            map.Add("FIND_NOMINALS", Resources.Find_Nominals);
            map.Add("MASTER", Resources.Master);
            map.Add("NOMINALS", Resources.Nominals);
            map.Add("VECTOR", Resources.Vectors);
            map.Add("POLISHED", Resources.Polished);
            map.Add("MACHINED", Resources.Machined);
            map.Add("GROUND", Resources.Ground);
            map.Add("CAST", Resources.Cast);
            map.Add("GAUSSIAN", Resources.Gaussian);
            map.Add("SQUARE", Resources.Square);
            map.Add("RADIAL", Resources.Radial);
            map.Add("1 SIGMA", Resources._1_Sigma);
            map.Add("2 SIGMA", Resources._2_Sigma);
            map.Add("3 SIGMA", Resources._3_Sigma);
            map.Add("4 SIGMA", Resources._4_Sigma);
            map.Add("PERIMETER PATH", Resources.Perimeter_Paths);
            map.Add("FREEFORM PATH", Resources.Free_Form_Paths);
            map.Add("TEACH PATH", Resources.Teach_Path);
            map.Add("INNER ONLY", Resources.Inner_Only);
            map.Add("OUTER ONLY", Resources.Outer_Only);
            map.Add("INNER OR OUTER", Resources.Inner_or_Outer);
            map.Add("CCW", Resources.CCW);
            map.Add("CW", Resources.CW);
            map.Add("FIXED_RAD", Resources.Fixed_Radius);
            map.Add("LEAST_SQR", Resources.Least_Squares);
            map.Add("MAX_INSC", Resources.Maximum_Inscribed);
            map.Add("MIN_CIRCSC", Resources.Minimum_Circumscribed);
            map.Add("MIN_SEP", Resources.Minimum_Separator);
            map.Add("DISABLED", Resources.Disabled);
            map.Add("NO_CENTER", Resources.No_Center);
            map.Add("SINGLE_HIT", Resources.Single_Hit);
            map.Add("CENTER", Resources.Center);
            map.Add("DEFINED", Resources.Defined);
            map.Add("CIR", Resources.Cir);
            map.Add("CYLINDRICAL", Resources.Cylindrical);
            map.Add("SPHERICAL", Resources.Spherical);
            map.Add("SOFTWARE", Resources.Software);
            map.Add("HARDWARE", Resources.Hardware);
            map.Add("NO", Resources.No);
            map.Add("YES", Resources.Yes);
            map.Add("BEFORE", Resources.Before);
            map.Add("AFTER", Resources.After);
            map.Add("2D", Resources._2D_Label);
            map.Add("3D", Resources._3D_Label);
            map.Add("Box", Resources.Box);
            map.Add("Circular", Resources.Circular);
            map.Add("OPENED", Resources.Opened);
            map.Add("CLOSED", Resources.Closed);
            map.Add("LINE", Resources.LineShape);
            map.Add("ARC", Resources.ArcShape);
            map.Add("CIRCLE", Resources.CircleShape);
            map.Add("USER PATH", Resources.User_Path);
            // These numeric options map to themselves, so Get("0.25") returns "0.25" unchanged.
            map.Add("0.08", "0.08");
            map.Add("0.25", "0.25");
            map.Add("0.8", "0.8");
            map.Add("2.5", "2.5");
            map.Add("ALONG FEATURE VECTOR", Resources.Along_Feature_Vector);
            map.Add("ALONG TIP VECTOR", Resources.Along_Tip_Vector);
        }

    }

    /// <summary>
    /// Strategy identifiers mapped to labels, using the same exact, case-sensitive key matching as
    /// ParameterToggleOptionsLabels.
    /// </summary>
    public class StrategyNameLabels : TypeStrings<string>
    {
        public static StrategyNameLabels Instance = new StrategyNameLabels();

        protected override void PopulateMap()
        {
            map.Add("TTP_STRATEGY", Resources.TTP_Strategy_Label);
            map.Add("TTP_BOX", Resources.TTP_BOX_Label);
            map.Add("TTP_CIRCLE", Resources.TTP_Circle_Label);
            map.Add("ADAPTIVE_LINEAR_SCAN", Resources.Adaptive_Linear_Scan_Label);
            map.Add("ADAPTIVE_FREEFORM_PLANE_SCAN", Resources.AdaptiveFreeFormPlaneScan);
            map.Add("ADAPTIVE_PLANE_CIRCLE_SCAN", Resources.Adaptive_Plane_Circle_Scan);
            map.Add("ADAPTIVE_PLANE_LINE_SCAN", Resources.Adaptive_Plane_Line_Scan_Label);
            map.Add("TTP_FREEFORM_PLANE", Resources.TTPFreeFormPlane);
            map.Add("TTP_PLANE_CIRCLE", Resources.TTPPlaneCircle);
            map.Add("ADAPTIVE_CIRCLE_SCAN", Resources.Adaptive_Circle_Scan_Label);
            map.Add("TTP_USERDEFINED_PLANE", Resources.TTPUserDefinedPlane);
            map.Add("TTP_ROUND_SLOT", Resources.TTP_Round_Slot_Label);
            map.Add("TTP_SQUARE_SLOT", Resources.TTP_Square_Slot_Label);
            map.Add("TTP_NOTCH_SLOT", Resources.TTP_Notch_Slot);
            map.Add("TTP_ELLIPSE", Resources.TTP_Ellipse_Label);
            map.Add("GAGE_SCAN_CALIBRATION", Resources.Gage_Scan_Calibration_Label);
            map.Add("ADAPTIVE_CYLINDER_LINE_SCAN", Resources.Adaptive_Cylinder_Line_Scan);
            map.Add("ADAPTIVE_CYLINDER_SPIRAL_SCAN", Resources.Adaptive_Cylinder_Spiral_Scan);
            map.Add("ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN", Resources.AdaptiveCylinderConcentricCircleScan);
            map.Add("CYLINDER_CENTERING_THREAD_SCAN", Resources.CylinderCenteringThreadScanLabel);
            map.Add("ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN", Resources.AdaptiveConeConcentricCircle);
            map.Add("ADAPTIVE_CONE_LINE_SCAN", Resources.Adaptive_Cone_Line_Scan_Label);
            map.Add("UNMANAGED", Resources.Unmanaged_Strategy_Label);
            map.Add("SELF_CENTERING_POINT", Resources.Self_Centering_Point);
        }

    }

    /// <summary>
    /// Whether the Vision entry exists depends on IsVisionEnabled at the moment Instance is
    /// created.
    /// </summary>
    public class SensorTypeLabels : TypeStrings<EnumTypes.SensorTypeEnum>
    {
        public static SensorTypeLabels Instance = new SensorTypeLabels();

        protected override void PopulateMap()
        {
            map[EnumTypes.SensorTypeEnum.Analog] = Resources.SensorTypeLabels_PopulateMap_Analog;
            map[EnumTypes.SensorTypeEnum.TTP] = Resources.SensorTypeLabels_PopulateMap_Touch_Trigger;
            // The check runs only when PopulateMap runs. The map never becomes empty afterwards,
            // so a later change to the vision setting is not reflected in this instance.
            if (ArgumentListInfo.IsVisionEnabled())
            {
                map[EnumTypes.SensorTypeEnum.Vision] = Resources.SensorTypeLabels_PopulateMap_Vision;
            }
        }
    }

    /// <summary>
    /// Maps sensor names to enum members, the opposite direction of SensorTypeLabels. It does not
    /// derive from either base class, so nothing fills its map at construction.
    /// </summary>
    public class SensorTypeDefaultLabels
    {
        public static SensorTypeDefaultLabels Instance = new SensorTypeDefaultLabels();

        /// <summary>
        /// Call this once before using Value. A second call makes Dictionary.Add throw
        /// ArgumentException on the existing "TTP" key.
        /// </summary>
        public void initialize()
        {
            PopulateMap();
        }

        /// <summary>
        /// Static, so every instance shares this one table, and initialize on any instance fills it
        /// for all of them.
        /// </summary>
        protected static Dictionary<string, EnumTypes.SensorTypeEnum> map = new Dictionary<string, EnumTypes.SensorTypeEnum>();

        private void PopulateMap()
        {
            map.Add("TTP", EnumTypes.SensorTypeEnum.TTP);
            map.Add("Analog", EnumTypes.SensorTypeEnum.Analog);
            if (ArgumentListInfo.IsVisionEnabled())
            {
                map.Add("Vision", EnumTypes.SensorTypeEnum.Vision);
            }
        }

        /// <summary>
        /// When test is not a key, or initialize has not run yet, TryGetValue leaves sensorValue at
        /// default(SensorTypeEnum), the enum's zero value. A miss therefore looks the same as
        /// whichever member has value zero. Matching is case-sensitive, so "analog" misses.
        /// </summary>
        public EnumTypes.SensorTypeEnum Value(string test)
        {
            EnumTypes.SensorTypeEnum sensorValue;
            map.TryGetValue(test, out sensorValue);

            return sensorValue;
        }
    }

    /// <summary>
    /// Gets its own static map, separate from FeatureTypeStrings, because TType is MachineModeEnum.
    /// </summary>
    public class MachineModeStrings : TypeStringsTwoWay<EnumTypes.MachineModeEnum>
    {
        public static readonly MachineModeStrings Instance = new MachineModeStrings();

        protected override void PopulateMap()
        {
            map.Add(EnumTypes.MachineModeEnum.DCC, "DCC");
            map.Add(EnumTypes.MachineModeEnum.Manual, "MANUAL");
        }
    }

    /// <summary>
    /// The command string for LinearDensity contains a space, so Type must be given "LINEAR
    /// DENSITY" exactly as written.
    /// </summary>
    public class ParameterDataTypeStrings : TypeStringsTwoWay<EnumTypes.ParameterDataType>
    {
        public static readonly ParameterDataTypeStrings Instance = new ParameterDataTypeStrings();
        protected override void PopulateMap()
        {
            map.Add(EnumTypes.ParameterDataType.Int, "INTEGER");
            map.Add(EnumTypes.ParameterDataType.Double, "DOUBLE");
            map.Add(EnumTypes.ParameterDataType.Bool, "BOOLEAN");
            map.Add(EnumTypes.ParameterDataType.Toggle, "TOGGLE");
            map.Add(EnumTypes.ParameterDataType.LinearDensity, "LINEAR DENSITY");
        }
    }

    /// <summary>
    /// Display labels for the same two modes that MachineModeStrings converts to and from command
    /// strings.
    /// </summary>
    public class MachineModeLabels : TypeStrings<EnumTypes.MachineModeEnum>
    {
        public static MachineModeLabels Instance = new MachineModeLabels();

        protected override void PopulateMap()
        {
            map[EnumTypes.MachineModeEnum.DCC] = Resources.MachineModeLabels_PopulateMap_DCC;
            map[EnumTypes.MachineModeEnum.Manual] = Resources.MachineModeLabels_PopulateMap_Manual;
        }

    }

    #endregion

}
