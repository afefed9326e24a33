// The strings that the dialog's XAML reads and the generated Resources.Designer.cs lacks (same resource table).
namespace RoughnessScan.Properties {
    public partial class Resources {
        /// <summary>
        /// Each property here looks its string up on every read, under a key spelled exactly like
        /// the property, through the ResourceManager and resourceCulture of the class's other part;
        /// nothing is cached in this part, so a new resourceCulture shows on the next read.
        /// </summary>
        public static string AutoWristDescription => ResourceManager.GetString("AutoWristDescription", resourceCulture);
        public static string AvoidanceMoveDescription => ResourceManager.GetString("AvoidanceMoveDescription", resourceCulture);
        public static string AvoidanceMoveDistanceDescription => ResourceManager.GetString("AvoidanceMoveDistanceDescription", resourceCulture);
        /// <summary>
        /// A key that the resource table does not hold makes GetString return null rather than
        /// throw, so a mismatch shows as empty text in the dialog instead of an error.
        /// </summary>
        public static string BoundaryPoint => ResourceManager.GetString("BoundaryPoint", resourceCulture);
        public static string BoundaryPointDescription => ResourceManager.GetString("BoundaryPointDescription", resourceCulture);
        public static string CommandIdDescription => ResourceManager.GetString("CommandIdDescription", resourceCulture);
        public static string EvaluationLengthDescription => ResourceManager.GetString("EvaluationLengthDescription", resourceCulture);
        public static string FrequencyDescription => ResourceManager.GetString("FrequencyDescription", resourceCulture);
        /// <summary>
        /// Most entries come as a caption and a matching …Description string; the key is a plain
        /// literal the compiler cannot check, so renaming a property or a table entry means
        /// changing the other by hand.
        /// </summary>
        public static string FrequencyEffect => ResourceManager.GetString("FrequencyEffect", resourceCulture);
        public static string FrequencyEffectDescription => ResourceManager.GetString("FrequencyEffectDescription", resourceCulture);
        public static string LambdaC => ResourceManager.GetString("LambdaC", resourceCulture);
        public static string LambdaCDescription => ResourceManager.GetString("LambdaCDescription", resourceCulture);
        public static string LambdaS => ResourceManager.GetString("LambdaS", resourceCulture);
        public static string LambdaSDescription => ResourceManager.GetString("LambdaSDescription", resourceCulture);
        /// <summary>
        /// LowPassFilter, LowPassFilterDescription, LowPassFilterType and
        /// LowPassFilterTypeDescription are four separate keys, each of which must exist in the
        /// table on its own.
        /// </summary>
        public static string LowPassFilter => ResourceManager.GetString("LowPassFilter", resourceCulture);
        public static string LowPassFilterDescription => ResourceManager.GetString("LowPassFilterDescription", resourceCulture);
        public static string LowPassFilterType => ResourceManager.GetString("LowPassFilterType", resourceCulture);
        public static string LowPassFilterTypeDescription => ResourceManager.GetString("LowPassFilterTypeDescription", resourceCulture);
        public static string OffsetDistanceDescription => ResourceManager.GetString("OffsetDistanceDescription", resourceCulture);
        public static string PointDensityDescription => ResourceManager.GetString("PointDensityDescription", resourceCulture);
        public static string PointDistanceDescription => ResourceManager.GetString("PointDistanceDescription", resourceCulture);
        /// <summary>
        /// Each string is read with resourceCulture, and a culture that lacks a key falls back
        /// through the usual resource chain to the neutral table.
        /// </summary>
        public static string RawDataFilter => ResourceManager.GetString("RawDataFilter", resourceCulture);
        public static string RawDataFilterDescription => ResourceManager.GetString("RawDataFilterDescription", resourceCulture);
        public static string ScanDirection => ResourceManager.GetString("ScanDirection", resourceCulture);
        public static string ScanDirectionDescription => ResourceManager.GetString("ScanDirectionDescription", resourceCulture);
        /// <summary>
        /// SectionNumber and SmallHoleDiameter follow the same caption-and-description pattern as
        /// the entries above.
        /// </summary>
        public static string SectionNumber => ResourceManager.GetString("SectionNumber", resourceCulture);
        public static string SectionNumberDescription => ResourceManager.GetString("SectionNumberDescription", resourceCulture);
        public static string SmallHoleDiameter => ResourceManager.GetString("SmallHoleDiameter", resourceCulture);
        public static string SmallHoleDiameterDescription => ResourceManager.GetString("SmallHoleDiameterDescription", resourceCulture);
        public static string StandardKey => ResourceManager.GetString("StandardKey", resourceCulture);
        public static string StandardKeyDescription => ResourceManager.GetString("StandardKeyDescription", resourceCulture);
        public static string StartPointOffsetDescription => ResourceManager.GetString("StartPointOffsetDescription", resourceCulture);
        /// <summary>
        /// The key is looked up exactly as written, spelling included, so the table entry must
        /// carry the same name.
        /// </summary>
        public static string TakeManuelHit => ResourceManager.GetString("TakeManuelHit", resourceCulture);
        public static string TrackingObject => ResourceManager.GetString("TrackingObject", resourceCulture);
        public static string TrackingObjectDescription => ResourceManager.GetString("TrackingObjectDescription", resourceCulture);
        public static string TraversingLengthDescription => ResourceManager.GetString("TraversingLengthDescription", resourceCulture);
        /// <summary>
        /// Because this static member is named Type, an unqualified Type inside the Resources class
        /// means this string and not System.Type, so code in the class that needs the system type
        /// must qualify it.
        /// </summary>
        public static string Type => ResourceManager.GetString("Type", resourceCulture);
    }
}
