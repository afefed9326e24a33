namespace BladeScanRT.Controls
{
    // The drawing enums of both section viewers (BladeNominalsSectionViewCtrl and BladeSectionViewCtrl), in their
    // common namespace so that they come before System.Windows.Forms.DrawMode in the viewers' files.

    /// <summary>How a curve of a section viewer is drawn: as its points, or as a curve through them.</summary>
    public enum DrawMode
    {
        Point,
        Curve
    }

    /// <summary>How a point of a section viewer is drawn.</summary>
    public enum PointDrawMode
    {
        Circle,
        Cross
    }

    /// <summary>What a viewer feature holds: nominal or measured data.</summary>
    public enum DataType
    {
        NOM,
        MES
    }
}
