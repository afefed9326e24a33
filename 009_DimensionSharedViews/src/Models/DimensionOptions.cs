/*
 * Declares the enumerations shared by the dimension views and models, covering tolerance symbols,
 * zones, segments, datum states, standards, units and output modes. Enums marked with
 * EnumDescriptionTypeConverter pair each member with a LocalizableDescription resource key that
 * supplies its display text, though a few later members carry no attribute. Members without
 * explicit values are numbered from zero in declaration order, so any stored or compared integer
 * depends on that order. Several enums add aliases that share a value with an earlier member.
 */
using System;
using System.ComponentModel;
using PcDmisShared.Properties;

namespace DimensionSharedViews.Models
{
    /// <summary>
    /// The converter and each member's LocalizableDescription key supply the text shown for a
    /// value; Off is 0, so it is what an unset field holds.
    /// </summary>
    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum OffOnType
    {
        [LocalizedEnum.LocalizableDescription("OFF", typeof(Resources))] Off,
        [LocalizedEnum.LocalizableDescription("ON", typeof(Resources))] On
    };

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum OutputType
    {
        /// <summary>
        /// NONE is declared last with value 3, so default(OutputType) is STATS, not NONE.
        /// </summary>
        [LocalizedEnum.LocalizableDescription("Stats", typeof(Resources))] STATS,
        [LocalizedEnum.LocalizableDescription("Report", typeof(Resources))] REPORT,
        [LocalizedEnum.LocalizableDescription("Both", typeof(Resources))] BOTH,
        [LocalizedEnum.LocalizableDescription("None", typeof(Resources))] NONE
    };

    public enum PerunitShapeType
    {
        /// <summary>
        /// None is 0 and so the default; Square's explicit value does not depend on member order.
        /// </summary>
        None = 0,
        Square = 0xF8AC
    }

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum PlanarZoneAxis
    {
        [LocalizedEnum.LocalizableDescription("X", typeof(Resources))] PLANAR_X,
        [LocalizedEnum.LocalizableDescription("Y", typeof(Resources))] PLANAR_Y,
        [LocalizedEnum.LocalizableDescription("Z", typeof(Resources))] PLANAR_Z,
        [LocalizedEnum.LocalizableDescription("RadialArc", typeof(Resources))] FCF_PLANAR_RADIAL_ARC,
        [LocalizedEnum.LocalizableDescription("RightAngleToRadial", typeof(Resources))] PLANAR_RIGHT_ANGLE_TO_RADIAL,
        // The plane and radial choices of GeometricToleranceView's planar zone dialog.
        XY,
        XZ,
        YZ,
        Three_D,
        Radial,
    };

    public enum ProjectionSymbolType
    {
        /// <summary>
        /// Explicit values let Projected be listed first while None stays 0 and remains the
        /// default.
        /// </summary>
        Projected = 0x25C3,
        None = 0,
    }

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum RunoutDirectionType
    {
        [LocalizedEnum.LocalizableDescription("Radial", typeof(Resources))] Radial,
        [LocalizedEnum.LocalizableDescription("Axial", typeof(Resources))] Axial,
    };

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum RunoutZoneType
    {
        [LocalizedEnum.LocalizableDescription("Cylindrical", typeof(Resources))] Cylindrical,
        [LocalizedEnum.LocalizableDescription("Conical", typeof(Resources))] Conical,
    };

    public enum SegmentDatumStates
    {
        None = 0,
        A = 1,
        AB = 2,
        ABC = 3,

        // The same states under the names GeometricToleranceView uses: Datum_X is the first datum still to define,
        // PrimaryX the last one defined.
        Datum_A = None,
        Datum_B = A,
        Datum_C = AB,
        Datum_All = ABC,
        PrimaryA = A,
        PrimaryB = AB,
        PrimaryC = ABC,
    }

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum SegmentReportingType
    {
        /// <summary>
        /// BothSegment is 2; its resource key is the same one OutputType.BOTH uses.
        /// </summary>
        [LocalizedEnum.LocalizableDescription("UpperSegment", typeof(Resources))] UpperSegment,
        [LocalizedEnum.LocalizableDescription("LowerSegment", typeof(Resources))] LowerSegment,
        [LocalizedEnum.LocalizableDescription("Both", typeof(Resources))] BothSegment,
    }

    public enum SegmentType
    {
        Single,
        Composite,
        Perunit,
        // GeometricToleranceView's segment kinds: a lower segment of a composite frame, a tolerance segment.
        Lower,
        Tolerance,
    }

    public enum SizeSymbolType
    {
        /// <summary>
        /// No member is 0, so default(SizeSymbolType) or an unset field holds a value with no name
        /// here.
        /// </summary>
        R = 0x25C6,
        W = 0x25D2,
        D = 0x25BF,
    }

    public enum SizeZoneSymbol
    {
        None,
        Diameter,
        SphereDiameter
    }

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum StandardType
    {
        /// <summary>
        /// ISO is 0 and is the default of an unset field.
        /// </summary>
        [LocalizedEnum.LocalizableDescription("GeometricToleranceISOStandard", typeof(Resources))] ISO,
        [LocalizedEnum.LocalizableDescription("ASMEStandard", typeof(Resources))] ASME,
        [LocalizedEnum.LocalizableDescription("CustomStandard", typeof(Resources))] Custom,
    }

    public enum TangentSymbolType
    {
        None = 0x0000,
        T = 0x0001,
    }

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum ToleranceSpecificationModeType
    {
        [LocalizedEnum.LocalizableDescription("NOMINAL_WITH_DEVIATIONS", typeof(Resources))] DEVIATION_LIMIT_MODE,
        [LocalizedEnum.LocalizableDescription("TOLERANCE_CODE", typeof(Resources))] TOLERANCE_CODE_MODE,
        // GeometricToleranceView: size at maximum material condition, without +/- tolerances.
        Mmc,
    }

    public enum ToleranceSymbolType
    {
        /// <summary>
        /// None is 0; the members appended after UnComposite (20) run from Profile at 21 to
        /// CompositeToleranceBridged at 27.
        /// </summary>
        None,
        Straightness,
        Flatness,
        Circularity,
        Cylindricity,
        Conicity,
        Coaxiality,
        CircularRunout,
        TotalRunout,
        Angularity,
        Perpendicularity,
        Parallelism,
        Position,
        Concentricity,
        Symmetry,
        LineProfile,
        SurfaceProfile,
        Size,
        X,
        Composite,
        UnComposite,
        // The symbols of ExactMeasureGdtView's and GeometricToleranceView's frame editors.
        Profile,
        Datum,
        Distance,
        Roundness,
        CompositeToleranceStart,
        CompositeToleranceNext,
        CompositeToleranceBridged,
    }

    public enum TranslationSymbolType
    {
        /// <summary>
        /// Explicit values keep None at 0 as the default even though Translation is listed first;
        /// Separator and Fixed continue at 2 and 3.
        /// </summary>
        Translation = 0x0001,
        None = 0x0000,
        // GeometricToleranceView's datum translation symbols: the ISO separator and a fixed datum.
        Separator = 0x0002,
        Fixed = 0x0003,
    }

    public enum UnequalZoneSymbolType
    {
        /// <summary>
        /// None is listed last but is 0, so it is still the default.
        /// </summary>
        UnequalZone = 0x0001,
        Dynamic = 0x0002,
        None = 0x0000,
    }

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum UnitType
    {
        /// <summary>
        /// INCH is 0 and is the default of an unset field.
        /// </summary>
        [LocalizedEnum.LocalizableDescription("INCH", typeof(Resources))] INCH,
        [LocalizedEnum.LocalizableDescription("MM", typeof(Resources))] MM
    };

    public enum UpdateLayoutMessages
    {
        ToleranceZoneCell,
        DatumCell,
        Tolerance,
        Segment,
        DatumCellView,
        ToleranceZoneCellView,
        Editor,
        UpdateToleranceSymbolVisibility,
    }

    public enum ValidationResultType
    {
        /// <summary>
        /// Values rise Info 0, Warning 1, Error 2, so comparing the integers ranks results in that
        /// order.
        /// </summary>
        Info,
        Warning,
        Error,
    }

    [TypeConverter(typeof(LocalizedEnum.EnumDescriptionTypeConverter))]
    public enum WorkplaneType
    {
        /// <summary>
        /// These attributes pass only the text and no resource type, unlike the other localized
        /// enums here; Zplus is 0 and the default.
        /// </summary>
        [LocalizedEnum.LocalizableDescription("Z+")] Zplus,
        [LocalizedEnum.LocalizableDescription("X+")] Xplus,
        [LocalizedEnum.LocalizableDescription("Y+")] Yplus,
        [LocalizedEnum.LocalizableDescription("Z-")] Zminus,
        [LocalizedEnum.LocalizableDescription("X-")] Xminus,
        [LocalizedEnum.LocalizableDescription("Y-")] Yminus,
    }

    public enum ZoneSymbolType
    {
        None,
        Diameter,
        Spherical,
        RadialArc,
        PerpendicularToRadial,
        ZoneLessThan
    }

    public enum ZoneType
    {
        Axis,
        Vector,
        // The planar and radial zones of ExactMeasureGdtView's and GeometricToleranceView's planar zone dialogs.
        Planar,
        Radial,
        CompositePlanarZone,
        /// <summary>
        /// PlanarZone is an alias of Planar (2), so the two compare equal and cannot both be switch
        /// cases; CompositePlanarZone is 4.
        /// </summary>
        PlanarZone = Planar,
    }
}
