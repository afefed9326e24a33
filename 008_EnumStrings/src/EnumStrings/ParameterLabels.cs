using CommonResources.Properties;
using EnumTypes;

namespace EnumStrings
{
/// <summary>
/// Maps each ParameterTypeEnum value to the display label read from the shared translatable
/// Resources. Several keys share one resource string, so a label does not identify a parameter
/// uniquely; look a parameter up by its enum value, never by its label text.
/// </summary>
public class ParameterLabels : TypeStrings<ParameterTypeEnum>
{
    /// <summary>
    /// Only this shared instance is created here; callers read labels through it rather than
    /// building their own.
    /// </summary>
    public static ParameterLabels Instance = new ParameterLabels();

    /// <summary>
    /// Each entry is assigned with the indexer, so a repeated key overwrites the earlier label
    /// instead of throwing; the last assignment for a key wins. An enum value added later gets a
    /// label only once a line is added here.
    /// </summary>
    override protected void PopulateMap()
    {
        // Resource properties return text for the UI culture current when this runs, so the table
        // holds the language in effect when it is filled.
        map[ParameterTypeEnum.VoidDetect] = Resources.Void_Detection;
        map[ParameterTypeEnum.SnapType] = Resources.SnapType;
        map[ParameterTypeEnum.MeasureOrder] = Resources.Measure_Order;
        map[ParameterTypeEnum.ThicknessType] = Resources.Thickness_Type;
        map[ParameterTypeEnum.Thickness] = Resources.Thickness;
        map[ParameterTypeEnum.ThicknessTypeEdge] = Resources.Edge_Thickness_Type;
        map[ParameterTypeEnum.ThicknessEdge] = Resources.Edge_Thickness;
        map[ParameterTypeEnum.Spacer] = Resources.Spacer;
        map[ParameterTypeEnum.Pitch] = Resources.Pitch;
        map[ParameterTypeEnum.Depth] = Resources.Depth;
        // ARC_RADIUS is shown with the Corner_Radius text, not a resource named after the enum
        // value.
        map[ParameterTypeEnum.CornerRadius] = Resources.Corner_Radius;
        map[ParameterTypeEnum.Pattern] = Resources.Pattern_Type;
        map[ParameterTypeEnum.UseBoundaryOffset] = Resources.Use_Boundary_Offset;
        map[ParameterTypeEnum.BoundaryOffset] = Resources.Boundary_Offset;
        map[ParameterTypeEnum.Indent] = Resources.Indent;
        // INDENT_START uses the same Indent label as INDENT_MIN, so the two appear with identical
        // captions. Giving either its own caption means adding a new resource string, not editing
        // Indent, because editing Indent renames both.
        map[ParameterTypeEnum.Indent1] = Resources.Indent;
        map[ParameterTypeEnum.Indent2] = Resources.Indent_2;
        map[ParameterTypeEnum.Indent3] = Resources.Indent_3;
        map[ParameterTypeEnum.Tolerance] = Resources.Tolerance;
        map[ParameterTypeEnum.SampleHits] = Resources.SampleHits;
        map[ParameterTypeEnum.OnHitError] = Resources.On_Hit_Error;
        // ON_HIT_TRIGGER_ERROR reuses the On_Hit_Error label, so it reads the same as ON_HIT_ERROR
        // in the editor. Changing that resource text renames both parameters at once.
        map[ParameterTypeEnum.OnHitTriggerError] = Resources.On_Hit_Error;
        map[ParameterTypeEnum.InitSampleHits] = Resources.Init_Sample_Hits;
        map[ParameterTypeEnum.Increment] = Resources.Increment;
        map[ParameterTypeEnum.Width] = Resources.Width;
        map[ParameterTypeEnum.Length] = Resources.Length;
        map[ParameterTypeEnum.InnerRadius] = Resources.Inner_Radius;
        map[ParameterTypeEnum.OuterRadius] = Resources.Outer_Radius;
        map[ParameterTypeEnum.Hits] = Resources.Hits;
        map[ParameterTypeEnum.NominalsMode] = Resources.Nominals_Mode;
        map[ParameterTypeEnum.Form] = Resources.Form;
        map[ParameterTypeEnum.FormTolerance] = Resources.Form_Tolerance;
        map[ParameterTypeEnum.SurfaceType] = Resources.Surface_Type;
        map[ParameterTypeEnum.ScanParameters] = Resources.ScanParameters;
        map[ParameterTypeEnum.Override] = Resources.Override;
        map[ParameterTypeEnum.PointDensity] = Resources.Point_Density;
        map[ParameterTypeEnum.Wavelength] = Resources.Wavelength;
        map[ParameterTypeEnum.HitsPerRow] = Resources.Hits_Per_Row;
        map[ParameterTypeEnum.Rows] = Resources.Rows;
        map[ParameterTypeEnum.ScanSpeed] = Resources.Scan_Speed;
        map[ParameterTypeEnum.Acceleration] = Resources.Acceleration;
        map[ParameterTypeEnum.OffsetForce] = Resources.OffsetForce;
        map[ParameterTypeEnum.Filter] = Resources.Filter;
        map[ParameterTypeEnum.Outlier] = Resources.Outlier;

        map[ParameterTypeEnum.PathType] = Resources.Path_Type;
        map[ParameterTypeEnum.DefaultPath] = Resources.Default_Path;
        map[ParameterTypeEnum.PerimeterCadTolerance] = Resources.Perimeter_Cad_Tolerance;
        map[ParameterTypeEnum.PerimeterIncrement] = Resources.Perimeter_Increment;
        map[ParameterTypeEnum.PerimeterBoundaryType] = Resources.Perimeter_Boundary_Type;
        map[ParameterTypeEnum.PerimeterJumpHoleFlag] = Resources.Perimeter_Jump_Hole_Flag;
        map[ParameterTypeEnum.PerimeterJumpHole] = Resources.Perimeter_Jump_Hole;
        map[ParameterTypeEnum.PrehitRetract] = Resources.Pre_Hit_Retract;
        map[ParameterTypeEnum.ProbingPeriod] = Resources.Probing_Period;
        map[ParameterTypeEnum.Direction] = Resources.Direction;
        map[ParameterTypeEnum.StartAngle] = Resources.StartAngle;
        map[ParameterTypeEnum.EndAngle] = Resources.EndAngle;
        // CIRCLE_HITS is shown with the Circular_Moves text, not a resource named after the enum
        // value.
        map[ParameterTypeEnum.CircularMoves] = Resources.Circular_Moves;
        map[ParameterTypeEnum.BestFitMathType] = Resources.Best_Fit_Math_Type;
        map[ParameterTypeEnum.PerimeterOffset] = Resources.Perimeter_Offset;
        map[ParameterTypeEnum.UsePin] = Resources.Use_Pin;

        map[ParameterTypeEnum.FindHole] = Resources.Find_Hole;
        map[ParameterTypeEnum.Location] = Resources.Location;
        map[ParameterTypeEnum.LocationTolerance] = Resources.Location_Tolerance;

        map[ParameterTypeEnum.ScanType] = Resources.Scan_Type;
        map[ParameterTypeEnum.UndulationsPerRevolution] = Resources.Undulations_Per_Revolution;
        map[ParameterTypeEnum.ControlElement] = Resources.Control_Element;
        map[ParameterTypeEnum.Compensation] = Resources.Compensation;
        map[ParameterTypeEnum.MeasuredAngle] = Resources.Measured_Angle;
        map[ParameterTypeEnum.Size] = Resources.Size;
        map[ParameterTypeEnum.SizeTolerance] = Resources.Size_Tolerance;
        map[ParameterTypeEnum.MeasureWidth] = Resources.Measure_Width;
        map[ParameterTypeEnum.HitsPerSide] = Resources.Hits_Per_Side;
        map[ParameterTypeEnum.HitsPerLevel] = Resources.Hits_Per_Level;
        map[ParameterTypeEnum.UseTheoretical] = Resources.Use_Theoretical;
        map[ParameterTypeEnum.EndingOffset] = Resources.Ending_Offset;
        map[ParameterTypeEnum.Levels] = Resources.Levels;
        map[ParameterTypeEnum.PreProbeCylinder] = Resources.Pre_Probe_Cylinder;

        map[ParameterTypeEnum.ThreadedHole] = Resources.Threaded_Hole;
        map[ParameterTypeEnum.UseGageScanFilter] = Resources.Use_Gage_Scan_Filter;

        // NADIR is shown with the Find_Nadir text.
        map[ParameterTypeEnum.FindNadir] = Resources.Find_Nadir;
        map[ParameterTypeEnum.NumberRows] = Resources.Number_of_Rows;

        map[ParameterTypeEnum.AvoidanceMove]=Resources.Avoidance_Move;
        map[ParameterTypeEnum.AvoidanceMoveDirection]=Resources.Avoidance_Move_Direction;
        map[ParameterTypeEnum.AvoidanceMoveDistanceBefore]=Resources.Avoidance_Move_Distance_Before;
        map[ParameterTypeEnum.AvoidanceMoveDistanceAfter]=Resources.Avoidance_Move_Distance_After;
        map[ParameterTypeEnum.ReadPosition]=Resources.Read_Position;

        map[ParameterTypeEnum.SelectFirstPoint]=Resources.Select_First_Point;
        map[ParameterTypeEnum.SelectLastPoint]=Resources.Select_Last_Point;
        map[ParameterTypeEnum.SelectionByTotalHits]=Resources.Select_By_Total_Hits;
        map[ParameterTypeEnum.SelectEveryNPoint]=Resources.Select_Every_NPoints;
        map[ParameterTypeEnum.SelectTotalHitNumber]=Resources.Select_Total_NHits;

        map[ParameterTypeEnum.UseMinMaxFit]=Resources.Use_Min_Max_Fit;
        map[ParameterTypeEnum.Clockwise]=Resources.ClockWise;

        map[ParameterTypeEnum.Prehit]=Resources.Prehit;
        map[ParameterTypeEnum.Retract]=Resources.Retract;
        map[ParameterTypeEnum.CheckDistance]=Resources.CheckDistance;
        map[ParameterTypeEnum.CenteringType]=Resources.CenteringType;
        map[ParameterTypeEnum.CutVectorI]=Resources.CutVector_I;
        map[ParameterTypeEnum.CutVectorJ]=Resources.CutVector_J;
        map[ParameterTypeEnum.CutVectorK]=Resources.CutVector_K;

        map[ParameterTypeEnum.Mode]=Resources.Mode;
        map[ParameterTypeEnum.FourAxisScanning]=Resources.FourAxisScanning;
        map[ParameterTypeEnum.PathDensity]=Resources.PathDensity;
        map[ParameterTypeEnum.SelectCenter]=Resources.SelectCenter;
        map[ParameterTypeEnum.Rings]=Resources.Rings;
        map[ParameterTypeEnum.FirstDiameter]=Resources.FirstDiameter;
        map[ParameterTypeEnum.FirstDiameterOffset]=Resources.FirstDiameterOffset;
        map[ParameterTypeEnum.SkipRings]=Resources.SkipRings;
        map[ParameterTypeEnum.CurveType]=Resources.CurveType;
        map[ParameterTypeEnum.SmoothingCornerRadius]=Resources.SmoothingCornerRadius;

        map[ParameterTypeEnum.ShapeTeachType]=Resources.ShapeType;
        map[ParameterTypeEnum.ReadFilePriorToExecution]=Resources.ReadFilePriorToExecution;
        // The four-axis path type reuses the Path_Type label, so it reads the same as PATH_TYPE. A
        // separate caption needs a separate resource string.
        map[ParameterTypeEnum.PathTypeExtended]=Resources.Path_Type;
        map[ParameterTypeEnum.SphereCenterX]=Resources.SphereCenterX;
        map[ParameterTypeEnum.SphereCenterY]=Resources.SphereCenterY;
        map[ParameterTypeEnum.SphereCenterZ]=Resources.SphereCenterZ;
        // The four-axis wavelength reuses the Wavelength label, so it shows the same text as
        // WAVELENGTH.
        map[ParameterTypeEnum.WavelengthPlane]=Resources.Wavelength;
        map[ParameterTypeEnum.NominalPath]=Resources.NominalPath;
        map[ParameterTypeEnum.AutoWrist]=Resources.AutoWrist;
    }
}
}
