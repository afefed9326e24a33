namespace RougnnessEvaluation.Models.Enums
{
    /// <summary>
    /// Format of the exported profile file, in the order of the command's ProfileFileType toggle
    /// ("NONE", "TEXT", "PR") and of the dialog's export choice, whose index is cast to it.
    /// </summary>
    public enum ExportProfileFormatEnum
    {
        NONE = 0,
        TXT = 1,
        PROFILE = 2
    }

    /// <summary>
    /// Profile of the additional material-ratio parameters (Xmr, Xδc), as the index of their lists:
    /// roughness 0, waviness 1, primary 2.
    /// </summary>
    public enum DimsHaveAdditionalParamOrderEnum
    {
        REnum = 0,
        WEnum = 1,
        PEnum = 2
    }

    /// <summary>
    /// Unit of an Xmr cutting depth, as the index of the dialog's unit list (length, % RT, % RZ); the
    /// default (Normal) is the length.
    /// </summary>
    public enum RmrCuttingDepthUnitEnum
    {
        Distance = 0,
        Normal = Distance,
        RTPercentage = 1,
        RZPercentage = 2
    }

    /// <summary>
    /// Keys of the chart lines: the profiles (D raw, P, W, R of ISO 4287, Wk, Rk of ISO 13565), the
    /// material-ratio curve, and the accessory lines (material-ratio grid, section borders).
    /// </summary>
    public enum ProfileLineKeys
    {
        D,
        P,
        W,
        R,
        Wk,
        Rk,
        RmrLine,
        RmrGridLines,
        SectionLines
    }

    /// <summary>
    /// Standard a roughness dimension is defined by (the dimension tree's groups).
    /// </summary>
    public enum DimensionStandard
    {
        None,
        ISO4287,
        ISO13565,
        DIN4768,
        DIN4762,
        Garrolor,
        RegressionLine,
        Others
    }

    /// <summary>
    /// Profile a roughness dimension is evaluated on.
    /// </summary>
    public enum DimensionType
    {
        None,
        PrimaryProfile,
        Waviness,
        Roughness
    }
}

namespace RougnnessEvaluation.Models
{
    /// <summary>
    /// Kind of an exported file; the file name's extension is its name in lower case
    /// (the command names Text and Raw, the dialog Txt and Profile).
    /// </summary>
    public enum ExportedFileTypeEnum
    {
        Pdf,
        Text,
        Raw,
        Txt,
        Profile
    }
}
