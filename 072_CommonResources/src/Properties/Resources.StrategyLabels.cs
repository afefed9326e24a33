/*
 * Exposes localized label strings as static read-only properties of the partial Resources class.
 * Each getter passes a key spelled exactly like its property name, together with resourceCulture,
 * to the shared ResourceManager. The text therefore follows that culture, or the calling thread's
 * current UI culture when resourceCulture is null. Nothing is cached here, so every read repeats
 * the lookup, and a key found in no resource set along the fallback chain comes back as null
 * rather than throwing.
 */
namespace CommonResources.Properties {
    // The labels of the strategy editor's parameters and feature types (the members of
    // the EnumTypes enums, shown through EnumStrings' ParameterLabels and FeatureTypeLabels).
    public partial class Resources {

        /// <summary>
        /// The key literal must stay identical to the entry name in the resource file. Renaming the
        /// property alone keeps the lookup working, but editing the literal without the resource
        /// file makes it return null.
        /// </summary>
        public static string On_Error_Read_Position {
            get {
                // GetString searches resourceCulture, then its parent cultures, then the neutral
                // resources, and returns the first entry found under this key.
                return ResourceManager.GetString("On_Error_Read_Position", resourceCulture);
            }
        }

        /// <summary>
        /// Global and Use_Global_Parameters are separate entries; a lookup matches whole keys only,
        /// never prefixes.
        /// </summary>
        public static string Global {
            get {
                return ResourceManager.GetString("Global", resourceCulture);
            }
        }

        /// <summary>
        /// Because the property is static it is read without an instance, and two reads can give
        /// different text if resourceCulture changes between them.
        /// </summary>
        public static string Align {
            get {
                return ResourceManager.GetString("Align", resourceCulture);
            }
        }

        /// <summary>
        /// The key keeps its lower-case m. ResourceManager compares names case-sensitively by
        /// default, so a differently cased resource entry would not be found.
        /// </summary>
        public static string Avoidancemode {
            get {
                return ResourceManager.GetString("Avoidancemode", resourceCulture);
            }
        }

        /// <summary>
        /// Like every getter in this class, this returns null instead of throwing when no resource
        /// set holds the key.
        /// </summary>
        public static string Adaptive_Points {
            get {
                return ResourceManager.GetString("Adaptive_Points", resourceCulture);
            }
        }

        /// <summary>
        /// This entry is separate from Adaptive_Points just above; each property resolves only its
        /// own key.
        /// </summary>
        public static string Additional_Points {
            get {
                return ResourceManager.GetString("Additional_Points", resourceCulture);
            }
        }

        /// <summary>
        /// Advance_Distance and Advance_Speed share a prefix but are looked up independently, so
        /// translating one leaves the other as it was.
        /// </summary>
        public static string Advance_Distance {
            get {
                return ResourceManager.GetString("Advance_Distance", resourceCulture);
            }
        }

        public static string Advance_Speed {
            get {
                return ResourceManager.GetString("Advance_Speed", resourceCulture);
            }
        }

        /// <summary>
        /// When the current culture's resources lack this entry, the neutral text is returned, not
        /// an empty string.
        /// </summary>
        public static string Advanced_Thread_Pattern_Enabled {
            get {
                return ResourceManager.GetString("Advanced_Thread_Pattern_Enabled", resourceCulture);
            }
        }

        /// <summary>
        /// There is no setter, so the text changes only through the resource files or through
        /// resourceCulture.
        /// </summary>
        public static string Allowed_Probing_Distance {
            get {
                return ResourceManager.GetString("Allowed_Probing_Distance", resourceCulture);
            }
        }

        public static string Allowed_Sampling_Deviation {
            get {
                return ResourceManager.GetString("Allowed_Sampling_Deviation", resourceCulture);
            }
        }

        public static string Along_Feature {
            get {
                return ResourceManager.GetString("Along_Feature", resourceCulture);
            }
        }

        /// <summary>
        /// Along_Plane_Vector is its own entry; it does not fall back to Along_Feature when it is
        /// missing.
        /// </summary>
        public static string Along_Plane_Vector {
            get {
                return ResourceManager.GetString("Along_Plane_Vector", resourceCulture);
            }
        }

        public static string Approach_Distance {
            get {
                return ResourceManager.GetString("Approach_Distance", resourceCulture);
            }
        }

        public static string Attribute {
            get {
                return ResourceManager.GetString("Attribute", resourceCulture);
            }
        }

        /// <summary>
        /// This key is distinct from Perimeter_Path_Type and Use_Auto_Perimeter_Path further down;
        /// all three need entries of their own.
        /// </summary>
        public static string Auto_Perimeter_Path_Type {
            get {
                return ResourceManager.GetString("Auto_Perimeter_Path_Type", resourceCulture);
            }
        }

        public static string Avoidance_Type {
            get {
                return ResourceManager.GetString("Avoidance_Type", resourceCulture);
            }
        }

        /// <summary>
        /// The properties are not in alphabetical order (Blindspeed comes before
        /// Best_Fit_Algorithm), and order has no effect because every lookup is by name.
        /// </summary>
        public static string Blindspeed {
            get {
                return ResourceManager.GetString("Blindspeed", resourceCulture);
            }
        }

        /// <summary>
        /// Best_Fit_Algorithm, Fit_Algorithm and Fit are three separate keys.
        /// </summary>
        public static string Best_Fit_Algorithm {
            get {
                return ResourceManager.GetString("Best_Fit_Algorithm", resourceCulture);
            }
        }

        /// <summary>
        /// Between_Offset_Between_Height and Between_Offset_Between_Use_Height differ only in the
        /// Use part, and each needs its own resource line.
        /// </summary>
        public static string Between_Offset_Between_Height {
            get {
                return ResourceManager.GetString("Between_Offset_Between_Height", resourceCulture);
            }
        }

        public static string Between_Offset_Between_Use_Height {
            get {
                return ResourceManager.GetString("Between_Offset_Between_Use_Height", resourceCulture);
            }
        }

        public static string Bias_Percent {
            get {
                return ResourceManager.GetString("Bias_Percent", resourceCulture);
            }
        }

        public static string Bisector {
            get {
                return ResourceManager.GetString("Bisector", resourceCulture);
            }
        }

        /// <summary>
        /// If no neutral resources can be located for the class at all, GetString throws
        /// MissingManifestResourceException rather than returning null.
        /// </summary>
        public static string Boundary_Probing_Direction {
            get {
                return ResourceManager.GetString("Boundary_Probing_Direction", resourceCulture);
            }
        }

        public static string Boundary_Surface_Boundary {
            get {
                return ResourceManager.GetString("Boundary_Surface_Boundary", resourceCulture);
            }
        }

        public static string Box_Search_Length {
            get {
                return ResourceManager.GetString("Box_Search_Length", resourceCulture);
            }
        }

        /// <summary>
        /// This key is written as one run-together word, and the resource entry must use the same
        /// spelling and case.
        /// </summary>
        public static string Centermode {
            get {
                return ResourceManager.GetString("Centermode", resourceCulture);
            }
        }

        /// <summary>
        /// Closepoint, Closepointtype, Closepointtypeplanecircle and Closepointtypeslot are four
        /// whole keys; a missing longer key never falls back to a shorter one.
        /// </summary>
        public static string Closepoint {
            get {
                return ResourceManager.GetString("Closepoint", resourceCulture);
            }
        }

        public static string Closepointtype {
            get {
                return ResourceManager.GetString("Closepointtype", resourceCulture);
            }
        }

        public static string Closepointtypeplanecircle {
            get {
                return ResourceManager.GetString("Closepointtypeplanecircle", resourceCulture);
            }
        }

        public static string Closepointtypeslot {
            get {
                return ResourceManager.GetString("Closepointtypeslot", resourceCulture);
            }
        }

        /// <summary>
        /// Choose_Different_Strategy is a separate entry from Use_Different_Strategy further down.
        /// </summary>
        public static string Choose_Different_Strategy {
            get {
                return ResourceManager.GetString("Choose_Different_Strategy", resourceCulture);
            }
        }

        /// <summary>
        /// The four Column_Slot_ entries are separate from ColumnSlot_Feature near the end, whose
        /// key has no underscore between those words.
        /// </summary>
        public static string Column_Slot_Acceleration {
            get {
                return ResourceManager.GetString("Column_Slot_Acceleration", resourceCulture);
            }
        }

        public static string Column_Slot_Number_Of_Hits {
            get {
                return ResourceManager.GetString("Column_Slot_Number_Of_Hits", resourceCulture);
            }
        }

        public static string Column_Slot_Point_Density {
            get {
                return ResourceManager.GetString("Column_Slot_Point_Density", resourceCulture);
            }
        }

        public static string Column_Slot_Scan_Speed {
            get {
                return ResourceManager.GetString("Column_Slot_Scan_Speed", resourceCulture);
            }
        }

        public static string Corner_Deviation {
            get {
                return ResourceManager.GetString("Corner_Deviation", resourceCulture);
            }
        }

        /// <summary>
        /// The value is read fresh on every access, so a culture change shows up on the next read
        /// of this property.
        /// </summary>
        public static string Current_Starting_Angle {
            get {
                return ResourceManager.GetString("Current_Starting_Angle", resourceCulture);
            }
        }

        public static string Deceleration {
            get {
                return ResourceManager.GetString("Deceleration", resourceCulture);
            }
        }

        /// <summary>
        /// The key is spelled exactly as it stands; a resource entry spelled any other way is not
        /// found.
        /// </summary>
        public static string Descriptormasters {
            get {
                return ResourceManager.GetString("Descriptormasters", resourceCulture);
            }
        }

        public static string Distance_Percent {
            get {
                return ResourceManager.GetString("Distance_Percent", resourceCulture);
            }
        }

        /// <summary>
        /// Distribution_Point_Setting and Distribution_Region are independent keys that share only
        /// a prefix.
        /// </summary>
        public static string Distribution_Point_Setting {
            get {
                return ResourceManager.GetString("Distribution_Point_Setting", resourceCulture);
            }
        }

        public static string Distribution_Region {
            get {
                return ResourceManager.GetString("Distribution_Region", resourceCulture);
            }
        }

        public static string Enable_Path_Multiplier {
            get {
                return ResourceManager.GetString("Enable_Path_Multiplier", resourceCulture);
            }
        }

        /// <summary>
        /// End_Meas must match the resource name character for character, including its short final
        /// part.
        /// </summary>
        public static string End_Meas {
            get {
                return ResourceManager.GetString("End_Meas", resourceCulture);
            }
        }

        public static string End_Point_Offset_Req {
            get {
                return ResourceManager.GetString("End_Point_Offset_Req", resourceCulture);
            }
        }

        public static string Ending_Spiral_Depth {
            get {
                return ResourceManager.GetString("Ending_Spiral_Depth", resourceCulture);
            }
        }

        /// <summary>
        /// Endpoints and Endpoints_In_Perimeter_Path are separate entries.
        /// </summary>
        public static string Endpoints {
            get {
                return ResourceManager.GetString("Endpoints", resourceCulture);
            }
        }

        public static string Endpoints_In_Perimeter_Path {
            get {
                return ResourceManager.GetString("Endpoints_In_Perimeter_Path", resourceCulture);
            }
        }

        public static string Extended_Travel {
            get {
                return ResourceManager.GetString("Extended_Travel", resourceCulture);
            }
        }

        public static string Extent {
            get {
                return ResourceManager.GetString("Extent", resourceCulture);
            }
        }

        /// <summary>
        /// Filtersigma and Filtertype below both use one-word lower-case keys, which must match the
        /// entries exactly.
        /// </summary>
        public static string Filtersigma {
            get {
                return ResourceManager.GetString("Filtersigma", resourceCulture);
            }
        }

        public static string Filtertype {
            get {
                return ResourceManager.GetString("Filtertype", resourceCulture);
            }
        }

        public static string Finish {
            get {
                return ResourceManager.GetString("Finish", resourceCulture);
            }
        }

        public static string Fit {
            get {
                return ResourceManager.GetString("Fit", resourceCulture);
            }
        }

        /// <summary>
        /// Feature_Scan_Accel and Feature_Scan_Speed each have a key of their own.
        /// </summary>
        public static string Feature_Scan_Accel {
            get {
                return ResourceManager.GetString("Feature_Scan_Accel", resourceCulture);
            }
        }

        public static string Feature_Scan_Speed {
            get {
                return ResourceManager.GetString("Feature_Scan_Speed", resourceCulture);
            }
        }

        /// <summary>
        /// The six Feature_Scan_Template_ entries, including the X, Y and Z offsets, each need
        /// their own resource line; none is derived from another.
        /// </summary>
        public static string Feature_Scan_Template_Path {
            get {
                return ResourceManager.GetString("Feature_Scan_Template_Path", resourceCulture);
            }
        }

        public static string Feature_Scan_Template_Rotation {
            get {
                return ResourceManager.GetString("Feature_Scan_Template_Rotation", resourceCulture);
            }
        }

        /// <summary>
        /// This key spells Standoff as one word, while the Stand_Off key further down uses an
        /// underscore; they are two different entries.
        /// </summary>
        public static string Feature_Scan_Template_Standoff {
            get {
                return ResourceManager.GetString("Feature_Scan_Template_Standoff", resourceCulture);
            }
        }

        public static string Feature_Scan_Template_X_Offset {
            get {
                return ResourceManager.GetString("Feature_Scan_Template_X_Offset", resourceCulture);
            }
        }

        public static string Feature_Scan_Template_Y_Offset {
            get {
                return ResourceManager.GetString("Feature_Scan_Template_Y_Offset", resourceCulture);
            }
        }

        public static string Feature_Scan_Template_Z_Offset {
            get {
                // The last of the Feature_Scan_Template_ lookups; Use_Feature_Scan_Template
                // further down is looked up on its own.
                return ResourceManager.GetString("Feature_Scan_Template_Z_Offset", resourceCulture);
            }
        }

        public static string Fillets {
            get {
                return ResourceManager.GetString("Fillets", resourceCulture);
            }
        }

        public static string Fit_Algorithm {
            get {
                return ResourceManager.GetString("Fit_Algorithm", resourceCulture);
            }
        }

        /// <summary>
        /// Friction_Retract and Friction_Retract_Step are independent, as is
        /// Use_Friction_Corrections.
        /// </summary>
        public static string Friction_Retract {
            get {
                return ResourceManager.GetString("Friction_Retract", resourceCulture);
            }
        }

        public static string Friction_Retract_Step {
            get {
                return ResourceManager.GetString("Friction_Retract_Step", resourceCulture);
            }
        }

        /// <summary>
        /// Horizontal_Multiplier, Multiplier and Enable_Path_Multiplier are three separate keys.
        /// </summary>
        public static string Horizontal_Multiplier {
            get {
                return ResourceManager.GetString("Horizontal_Multiplier", resourceCulture);
            }
        }

        public static string How_Deep {
            get {
                return ResourceManager.GetString("How_Deep", resourceCulture);
            }
        }

        public static string Interior_Scan_Lines {
            get {
                return ResourceManager.GetString("Interior_Scan_Lines", resourceCulture);
            }
        }

        public static string Intermediate_Point_Rotation {
            get {
                return ResourceManager.GetString("Intermediate_Point_Rotation", resourceCulture);
            }
        }

        public static string Linear_Density {
            get {
                return ResourceManager.GetString("Linear_Density", resourceCulture);
            }
        }

        /// <summary>
        /// Measuredimensions, Measuredirection and Movetype all keep their run-together lower-case
        /// spelling in the key.
        /// </summary>
        public static string Measuredimensions {
            get {
                return ResourceManager.GetString("Measuredimensions", resourceCulture);
            }
        }

        public static string Measuredirection {
            get {
                return ResourceManager.GetString("Measuredirection", resourceCulture);
            }
        }

        public static string Movetype {
            get {
                return ResourceManager.GetString("Movetype", resourceCulture);
            }
        }

        /// <summary>
        /// Like the rest, this getter returns only text; it holds no number or setting of its own.
        /// </summary>
        public static string Max_Consecutive_Calculator_Errors {
            get {
                return ResourceManager.GetString("Max_Consecutive_Calculator_Errors", resourceCulture);
            }
        }

        /// <summary>
        /// Min_Sampling_Interval and Min_Sampling_Speed are looked up separately.
        /// </summary>
        public static string Min_Sampling_Interval {
            get {
                return ResourceManager.GetString("Min_Sampling_Interval", resourceCulture);
            }
        }

        public static string Min_Sampling_Speed {
            get {
                return ResourceManager.GetString("Min_Sampling_Speed", resourceCulture);
            }
        }

        public static string Minimum_Angular_Spacing {
            get {
                return ResourceManager.GetString("Minimum_Angular_Spacing", resourceCulture);
            }
        }

        public static string Multiplier {
            get {
                return ResourceManager.GetString("Multiplier", resourceCulture);
            }
        }

        /// <summary>
        /// Normalbasis and Radiusbasis further down are separate one-word keys.
        /// </summary>
        public static string Normalbasis {
            get {
                return ResourceManager.GetString("Normalbasis", resourceCulture);
            }
        }

        /// <summary>
        /// The key is used exactly as written, and the resource entry must carry the same name.
        /// </summary>
        public static string Nomore_Or_More {
            get {
                return ResourceManager.GetString("Nomore_Or_More", resourceCulture);
            }
        }

        public static string Num_Tactile_Points {
            get {
                return ResourceManager.GetString("Num_Tactile_Points", resourceCulture);
            }
        }

        public static string Number_Of_Initial_Hits {
            get {
                return ResourceManager.GetString("Number_Of_Initial_Hits", resourceCulture);
            }
        }

        /// <summary>
        /// Overthrowdistance and Overtravel are distinct whole keys.
        /// </summary>
        public static string Overthrowdistance {
            get {
                return ResourceManager.GetString("Overthrowdistance", resourceCulture);
            }
        }

        public static string Overtravel {
            get {
                return ResourceManager.GetString("Overtravel", resourceCulture);
            }
        }

        public static string Open_Cavity_Plane_Probe_Radius {
            get {
                return ResourceManager.GetString("Open_Cavity_Plane_Probe_Radius", resourceCulture);
            }
        }

        public static string Patchfitmode {
            get {
                return ResourceManager.GetString("Patchfitmode", resourceCulture);
            }
        }

        public static string Perspacing {
            get {
                return ResourceManager.GetString("Perspacing", resourceCulture);
            }
        }

        public static string Pad_Width {
            get {
                return ResourceManager.GetString("Pad_Width", resourceCulture);
            }
        }

        public static string Penetration {
            get {
                return ResourceManager.GetString("Penetration", resourceCulture);
            }
        }

        /// <summary>
        /// Perimeter, Perimeter_Path and Perimeter_Path_Type are three entries; a missing longer
        /// key is not filled from a shorter one.
        /// </summary>
        public static string Perimeter {
            get {
                return ResourceManager.GetString("Perimeter", resourceCulture);
            }
        }

        public static string Perimeter_Path {
            get {
                return ResourceManager.GetString("Perimeter_Path", resourceCulture);
            }
        }

        public static string Perimeter_Path_Type {
            get {
                return ResourceManager.GetString("Perimeter_Path_Type", resourceCulture);
            }
        }

        public static string Plane_Probe_Length {
            get {
                return ResourceManager.GetString("Plane_Probe_Length", resourceCulture);
            }
        }

        public static string Prehit_Distance {
            get {
                return ResourceManager.GetString("Prehit_Distance", resourceCulture);
            }
        }

        /// <summary>
        /// The Probe_ keys from here to Probe_Shift each resolve separately, so each needs a
        /// translation in every culture that should show it.
        /// </summary>
        public static string Probe_Additional_Secondary_Hits_Plane {
            get {
                return ResourceManager.GetString("Probe_Additional_Secondary_Hits_Plane", resourceCulture);
            }
        }

        public static string Probe_Beginning_Points {
            get {
                return ResourceManager.GetString("Probe_Beginning_Points", resourceCulture);
            }
        }

        public static string Probe_End_Points {
            get {
                return ResourceManager.GetString("Probe_End_Points", resourceCulture);
            }
        }

        public static string Probe_Finish_Path {
            get {
                return ResourceManager.GetString("Probe_Finish_Path", resourceCulture);
            }
        }

        public static string Probe_Near_Far {
            get {
                return ResourceManager.GetString("Probe_Near_Far", resourceCulture);
            }
        }

        public static string Probe_Plane {
            get {
                return ResourceManager.GetString("Probe_Plane", resourceCulture);
            }
        }

        public static string Probe_Shift {
            get {
                return ResourceManager.GetString("Probe_Shift", resourceCulture);
            }
        }

        /// <summary>
        /// The key keeps its lower-case spelling, as Normalbasis does.
        /// </summary>
        public static string Radiusbasis {
            get {
                return ResourceManager.GetString("Radiusbasis", resourceCulture);
            }
        }

        /// <summary>
        /// Radial_Angle_Increment and Radial_Probe_Length share only a prefix.
        /// </summary>
        public static string Radial_Angle_Increment {
            get {
                return ResourceManager.GetString("Radial_Angle_Increment", resourceCulture);
            }
        }

        public static string Radial_Probe_Length {
            get {
                return ResourceManager.GetString("Radial_Probe_Length", resourceCulture);
            }
        }

        public static string Range {
            get {
                return ResourceManager.GetString("Range", resourceCulture);
            }
        }

        public static string Restart_At_Safety_Plane {
            get {
                return ResourceManager.GetString("Restart_At_Safety_Plane", resourceCulture);
            }
        }

        /// <summary>
        /// Retreat_Distance and Retreat_Speed are independent entries.
        /// </summary>
        public static string Retreat_Distance {
            get {
                return ResourceManager.GetString("Retreat_Distance", resourceCulture);
            }
        }

        public static string Retreat_Speed {
            get {
                return ResourceManager.GetString("Retreat_Speed", resourceCulture);
            }
        }

        /// <summary>
        /// Scantypecircular, Slotpath and Slottype are one-word lower-case keys that must match
        /// their resource names exactly.
        /// </summary>
        public static string Scantypecircular {
            get {
                return ResourceManager.GetString("Scantypecircular", resourceCulture);
            }
        }

        public static string Slotpath {
            get {
                return ResourceManager.GetString("Slotpath", resourceCulture);
            }
        }

        public static string Slottype {
            get {
                return ResourceManager.GetString("Slottype", resourceCulture);
            }
        }

        public static string Sampling_Distribution {
            get {
                return ResourceManager.GetString("Sampling_Distribution", resourceCulture);
            }
        }

        public static string Scan_All_Threads_In_One_Band {
            get {
                return ResourceManager.GetString("Scan_All_Threads_In_One_Band", resourceCulture);
            }
        }

        /// <summary>
        /// Scan_Log_Scale and Use_Log_Scale further down are different keys.
        /// </summary>
        public static string Scan_Log_Scale {
            get {
                return ResourceManager.GetString("Scan_Log_Scale", resourceCulture);
            }
        }

        public static string Scan_Travel_Limit {
            get {
                return ResourceManager.GetString("Scan_Travel_Limit", resourceCulture);
            }
        }

        /// <summary>
        /// The Search_ keys from here to Search_Speed are looked up one by one; What_Axis_To_Search
        /// is a further, separate key.
        /// </summary>
        public static string Search_Plane_Boundary {
            get {
                return ResourceManager.GetString("Search_Plane_Boundary", resourceCulture);
            }
        }

        public static string Search_Radius {
            get {
                return ResourceManager.GetString("Search_Radius", resourceCulture);
            }
        }

        public static string Search_Shape {
            get {
                return ResourceManager.GetString("Search_Shape", resourceCulture);
            }
        }

        public static string Search_Speed {
            get {
                return ResourceManager.GetString("Search_Speed", resourceCulture);
            }
        }

        public static string Shape {
            get {
                return ResourceManager.GetString("Shape", resourceCulture);
            }
        }

        public static string Spiral_Scan_Step {
            get {
                return ResourceManager.GetString("Spiral_Scan_Step", resourceCulture);
            }
        }

        /// <summary>
        /// Stand_Off uses an underscore, unlike Feature_Scan_Template_Standoff.
        /// </summary>
        public static string Stand_Off {
            get {
                return ResourceManager.GetString("Stand_Off", resourceCulture);
            }
        }

        /// <summary>
        /// Starting_Spiral_Depth pairs in name with Ending_Spiral_Depth above, but the two are
        /// separate lookups.
        /// </summary>
        public static string Starting_Spiral_Depth {
            get {
                return ResourceManager.GetString("Starting_Spiral_Depth", resourceCulture);
            }
        }

        /// <summary>
        /// Surface_Data_Type, Surface_Packet and Use_Surface_Data are three independent entries.
        /// </summary>
        public static string Surface_Data_Type {
            get {
                return ResourceManager.GetString("Surface_Data_Type", resourceCulture);
            }
        }

        public static string Surface_Packet {
            get {
                return ResourceManager.GetString("Surface_Packet", resourceCulture);
            }
        }

        public static string Tactip_Clearance_Plane {
            get {
                return ResourceManager.GetString("Tactip_Clearance_Plane", resourceCulture);
            }
        }

        public static string Thickness_Bias {
            get {
                return ResourceManager.GetString("Thickness_Bias", resourceCulture);
            }
        }

        public static string Thread_Direction {
            get {
                return ResourceManager.GetString("Thread_Direction", resourceCulture);
            }
        }

        /// <summary>
        /// If the entry under this key were not a string resource, GetString would throw
        /// InvalidOperationException instead of returning it.
        /// </summary>
        public static string Touch_Force {
            get {
                return ResourceManager.GetString("Touch_Force", resourceCulture);
            }
        }

        public static string Travel_Safety_Distance {
            get {
                return ResourceManager.GetString("Travel_Safety_Distance", resourceCulture);
            }
        }

        public static string Travel_Speed {
            get {
                return ResourceManager.GetString("Travel_Speed", resourceCulture);
            }
        }

        /// <summary>
        /// Digits inside a key, as in this one, are matched like any other characters.
        /// </summary>
        public static string Use_3d_Axes_Or_Xyz {
            get {
                return ResourceManager.GetString("Use_3d_Axes_Or_Xyz", resourceCulture);
            }
        }

        /// <summary>
        /// Use_Angular_Distribution_Arrows and Use_Angular_Distribution_Hits differ only in their
        /// last word, and each is its own entry.
        /// </summary>
        public static string Use_Angular_Distribution_Arrows {
            get {
                return ResourceManager.GetString("Use_Angular_Distribution_Arrows", resourceCulture);
            }
        }

        public static string Use_Angular_Distribution_Hits {
            get {
                return ResourceManager.GetString("Use_Angular_Distribution_Hits", resourceCulture);
            }
        }

        public static string Use_Auto_Perimeter_Path {
            get {
                return ResourceManager.GetString("Use_Auto_Perimeter_Path", resourceCulture);
            }
        }

        public static string Use_Dcc_Alignment {
            get {
                return ResourceManager.GetString("Use_Dcc_Alignment", resourceCulture);
            }
        }

        public static string Use_Different_Strategy {
            get {
                return ResourceManager.GetString("Use_Different_Strategy", resourceCulture);
            }
        }

        public static string Use_End_Point {
            get {
                return ResourceManager.GetString("Use_End_Point", resourceCulture);
            }
        }

        public static string Use_Feature_Scan_Template {
            get {
                return ResourceManager.GetString("Use_Feature_Scan_Template", resourceCulture);
            }
        }

        public static string Use_Friction_Corrections {
            get {
                return ResourceManager.GetString("Use_Friction_Corrections", resourceCulture);
            }
        }

        public static string Use_Global_Parameters {
            get {
                return ResourceManager.GetString("Use_Global_Parameters", resourceCulture);
            }
        }

        public static string Use_Log_Scale {
            get {
                return ResourceManager.GetString("Use_Log_Scale", resourceCulture);
            }
        }

        /// <summary>
        /// Use_Point_Density is separate from Column_Slot_Point_Density and Linear_Density.
        /// </summary>
        public static string Use_Point_Density {
            get {
                return ResourceManager.GetString("Use_Point_Density", resourceCulture);
            }
        }

        public static string Use_Probeshift_Hits {
            get {
                return ResourceManager.GetString("Use_Probeshift_Hits", resourceCulture);
            }
        }

        public static string Use_Probing_Path_Length {
            get {
                return ResourceManager.GetString("Use_Probing_Path_Length", resourceCulture);
            }
        }

        /// <summary>
        /// The key keeps its run-together lower-case tail and must match the resource name exactly.
        /// </summary>
        public static string Use_Simpleapproachretract {
            get {
                return ResourceManager.GetString("Use_Simpleapproachretract", resourceCulture);
            }
        }

        public static string Use_Speed {
            get {
                return ResourceManager.GetString("Use_Speed", resourceCulture);
            }
        }

        /// <summary>
        /// Use_Standard_Hits and Use_Step_Length are unrelated lookups that happen to sit next to
        /// each other.
        /// </summary>
        public static string Use_Standard_Hits {
            get {
                return ResourceManager.GetString("Use_Standard_Hits", resourceCulture);
            }
        }

        public static string Use_Step_Length {
            get {
                return ResourceManager.GetString("Use_Step_Length", resourceCulture);
            }
        }

        public static string Use_Surface_Data {
            get {
                return ResourceManager.GetString("Use_Surface_Data", resourceCulture);
            }
        }

        public static string Use_Workplane_Probe_Hits_Only {
            get {
                return ResourceManager.GetString("Use_Workplane_Probe_Hits_Only", resourceCulture);
            }
        }

        public static string User_Input {
            get {
                return ResourceManager.GetString("User_Input", resourceCulture);
            }
        }

        /// <summary>
        /// What_Axis_To_Search and What_Axis_To_Use are separate keys.
        /// </summary>
        public static string What_Axis_To_Search {
            get {
                return ResourceManager.GetString("What_Axis_To_Search", resourceCulture);
            }
        }

        public static string What_Axis_To_Use {
            get {
                return ResourceManager.GetString("What_Axis_To_Use", resourceCulture);
            }
        }

        public static string Which_Point {
            get {
                return ResourceManager.GetString("Which_Point", resourceCulture);
            }
        }

        /// <summary>
        /// X_Hits and Y_Hits are each looked up on their own.
        /// </summary>
        public static string X_Hits {
            get {
                return ResourceManager.GetString("X_Hits", resourceCulture);
            }
        }

        public static string Y_Hits {
            get {
                return ResourceManager.GetString("Y_Hits", resourceCulture);
            }
        }

        /// <summary>
        /// The last key without the _Feature ending; it is separate from StructuredCylinder_Feature
        /// below despite the similar words.
        /// </summary>
        public static string Structured_Cylinder_Number_Of_Hits_Per_Level {
            get {
                return ResourceManager.GetString("Structured_Cylinder_Number_Of_Hits_Per_Level", resourceCulture);
            }
        }

        /// <summary>
        /// From here to the end, every key ends in _Feature; the lookup still depends only on the
        /// full key.
        /// </summary>
        public static string Calibrate_Feature {
            get {
                return ResourceManager.GetString("Calibrate_Feature", resourceCulture);
            }
        }

        public static string ColumnSlot_Feature {
            get {
                return ResourceManager.GetString("ColumnSlot_Feature", resourceCulture);
            }
        }

        public static string Curve_Feature {
            get {
                return ResourceManager.GetString("Curve_Feature", resourceCulture);
            }
        }

        public static string Custom_Feature {
            get {
                return ResourceManager.GetString("Custom_Feature", resourceCulture);
            }
        }

        /// <summary>
        /// ExternalSensorSearch_Feature and SensorSearch_Feature are distinct entries; neither
        /// falls back to the other.
        /// </summary>
        public static string ExternalSensorSearch_Feature {
            get {
                return ResourceManager.GetString("ExternalSensorSearch_Feature", resourceCulture);
            }
        }

        public static string GlobalRotation_Feature {
            get {
                return ResourceManager.GetString("GlobalRotation_Feature", resourceCulture);
            }
        }

        public static string Goto_Feature {
            get {
                return ResourceManager.GetString("Goto_Feature", resourceCulture);
            }
        }

        public static string Laser_Feature {
            get {
                return ResourceManager.GetString("Laser_Feature", resourceCulture);
            }
        }

        public static string Measure_Feature {
            get {
                return ResourceManager.GetString("Measure_Feature", resourceCulture);
            }
        }

        public static string Oblong_Feature {
            get {
                return ResourceManager.GetString("Oblong_Feature", resourceCulture);
            }
        }

        public static string Oval_Feature {
            get {
                return ResourceManager.GetString("Oval_Feature", resourceCulture);
            }
        }

        public static string Pattern_Feature {
            get {
                return ResourceManager.GetString("Pattern_Feature", resourceCulture);
            }
        }

        public static string Point_Feature {
            get {
                return ResourceManager.GetString("Point_Feature", resourceCulture);
            }
        }

        public static string Rectangle_Feature {
            get {
                return ResourceManager.GetString("Rectangle_Feature", resourceCulture);
            }
        }

        public static string SensorSearch_Feature {
            get {
                return ResourceManager.GetString("SensorSearch_Feature", resourceCulture);
            }
        }

        public static string Simple_Feature {
            get {
                return ResourceManager.GetString("Simple_Feature", resourceCulture);
            }
        }

        public static string Slot_Feature {
            get {
                return ResourceManager.GetString("Slot_Feature", resourceCulture);
            }
        }

        /// <summary>
        /// StructuredCylinder_Feature and StructuredLight_Feature share only the Structured prefix.
        /// </summary>
        public static string StructuredCylinder_Feature {
            get {
                return ResourceManager.GetString("StructuredCylinder_Feature", resourceCulture);
            }
        }

        public static string StructuredLight_Feature {
            get {
                return ResourceManager.GetString("StructuredLight_Feature", resourceCulture);
            }
        }

        public static string Thickness_Feature {
            get {
                return ResourceManager.GetString("Thickness_Feature", resourceCulture);
            }
        }

        public static string Torus_Feature {
            get {
                return ResourceManager.GetString("Torus_Feature", resourceCulture);
            }
        }

        public static string Touch_Feature {
            get {
                return ResourceManager.GetString("Touch_Feature", resourceCulture);
            }
        }

        public static string Vector_Feature {
            get {
                return ResourceManager.GetString("Vector_Feature", resourceCulture);
            }
        }

        /// <summary>
        /// The XAxis, YAxis and ZAxis feature keys each resolve separately.
        /// </summary>
        public static string XAxis_Feature {
            get {
                return ResourceManager.GetString("XAxis_Feature", resourceCulture);
            }
        }

        public static string YAxis_Feature {
            get {
                return ResourceManager.GetString("YAxis_Feature", resourceCulture);
            }
        }

        public static string ZAxis_Feature {
            get {
                return ResourceManager.GetString("ZAxis_Feature", resourceCulture);
            }
        }

        /// <summary>
        /// ZAxis1_Feature and ZAxis2_Feature are two more entries beside ZAxis_Feature, told apart
        /// by the digit.
        /// </summary>
        public static string ZAxis1_Feature {
            get {
                return ResourceManager.GetString("ZAxis1_Feature", resourceCulture);
            }
        }

        public static string ZAxis2_Feature {
            get {
                // Like every getter above, this passes resourceCulture on each call and returns
                // null if no resource set holds the key.
                return ResourceManager.GetString("ZAxis2_Feature", resourceCulture);
            }
        }
    }
}
