namespace ConstructedRoughnessScan.Models
{
    /// <summary>
    /// Where the profile comes from: an earlier DCC scan of the part program, picked by its ID
    /// (the dialog calls it Measured, the command Scan, the path manager ScanWithId), or a data file.
    /// </summary>
    public enum DataSourceTypeEnum
    {
        Measured,
        Scan = Measured,
        ScanWithId = Measured,
        DataFile
    }

    /// <summary>
    /// What a data file holds, as the path manager reads it: nothing read, "x;height" profile
    /// lines, "x,y,z[,i,j,k]" points, or one height a line.
    /// </summary>
    public enum InputFileTypeEnum
    {
        NONE,
        ProfileValues,
        VectorPointValues,
        MeasuredValues
    }

    /// <summary>
    /// The unit system of a parameter set of the lookup table.
    /// </summary>
    public enum RoughnessParameterSystemEnum
    {
        Metric,
        English
    }
}
