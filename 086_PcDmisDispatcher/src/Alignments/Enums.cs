namespace PcDmisDispatcher.Alignments
{
    /// <summary>
    /// Values start at 1, so Both is 2.
    /// </summary>
    public enum AlignSaveModeEnum
    {
        MachineToParts = 1,       // "Save to machine" = Toggle on, "Save to part(s)" = Toggle off
        Both,                     // "Save to machine" = Toggle on, "Save to part(s)" = Toggle on
    }

    public enum IterateAlignAxisTypeEnum
    {
        Default = 1,        // All degrees of freedom are aligned
        XAxis,              // Align the X axis
        YAxis,              // Align the Y axis
        ZAxis               // Align the Z axis
    }

    public enum AlignIntExtTypeEnum
    {
        Internal = 1,                   
        External = 2,                    
        MCS = 3                           
    }

    public enum AutofitConstraintEnum
    {
        ROTANDTRANS = 1,
        ROTONLY = 2,
        TRANSONLY = 3
    }

    public enum BestfitFeatureTypeEnum
    {
        Planes = 1,
        Lines = 2,
        Points = 3,
        Circles = 4,
        Cylinders = 5,
        Cones = 6,
        Spheres = 7
    }

    /// <summary>
    /// LEAST_SQR is 1 here as in BesifitMathTypeEnum, but 2 and 3 mean other methods there, so the
    /// two do not convert by cast.
    /// </summary>
    public enum AlignBesifitMathTypeEnum
    {
        LEAST_SQR = 1,
        VECTOR_LST_SQR = 2,
        MIN_MAX = 3
    }
}
