namespace ExcelFormReport.Models
{
    /// <summary>
    /// What a layout cell or a node of the characteristic tree holds; layout files store the names.
    /// </summary>
    public enum DataTypeEnum
    {
        PartInfo,
        PartNumber,
        SerialNumber,
        RevisionNumber,
        StatCount,
        Unit,
        TraceField,
        Dimension,
        Counter,
        UniquePcdId,
        DimensionId,
        DimensionUnit,
        Type,
        FeatureId1,
        FeatureId2,
        FeatureId3,
        Axis,
        NominalValue,
        UpperTol,
        LowerTol,
        UpperSpecificationLimit,
        LowerSpecificationLimit,
        Requirement,
        MeasuredValue,
        Deviation,
        OutOfTol,
        Min,
        Max,
        Bonus,
        CustomField,
        Summary,
        CharacteristicCountAll,
        CharacteristicCountInTol,
        CharacteristicCountOutTol
    }

    /// <summary>
    /// The parts of the report's file name; the command stores the numbers (TraceField is the first keyed one).
    /// </summary>
    public enum EnumFileName
    {
        Empty = 0,
        PartName = 1,
        SerialNumber = 2,
        RevisionNumber = 3,
        Date = 4,
        Time = 5,
        TraceField = 6
    }

    /// <summary>
    /// The output file type, in the order of the command's file type toggle.
    /// </summary>
    public enum OutputFileTypeEnum
    {
        EXCEL = 0,
        CSV = 1,
        TXT = 2
    }

    public enum AppendMultipleRunErrorCode
    {
        None,
        NoDataSet,
        NoPcdId,
        NoRoomAvailable
    }

    public enum SheetOrientationEnum
    {
        Rowwise,
        Columnwise
    }

    /// <summary>
    /// Which characteristics the report holds: all (0), those in tolerance, those out of tolerance.
    /// </summary>
    public enum ReportDimensionEnum
    {
        All = 0,
        InTolerance,
        OutOfTolerance
    }

    /// <summary>
    /// Help topics of the main dialog's two tabs (the layout tab's is the dialog's first topic).
    /// </summary>
    public enum HelpTopics : uint
    {
        ExcelReportStatisticsFieldassignmentTab = 91037,
        ExcelReportLayoutTab = 91039
    }
}
