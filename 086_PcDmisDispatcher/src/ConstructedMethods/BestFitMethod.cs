/*
 * Holds best-fit construction options (outlier removal, its standard-deviation multiplier,
 * filtering, cutoff wavelength and 2D/3D type) and maps them field by field to and from a PCDLRN
 * Command. FromPcdmisCommand and ToPcdmisCommand use the same five fields, and the booleans are
 * written back as toggle 1 or 2. CircleBestFitMethod builds on it by running these members first.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using System;
using System.Globalization;
using System.Linq;

namespace PcDmisDispatcher.ConstructedMethods;

public class BestFitMethod : BaseMethod
{
    public Boolean RemoveOutliers
    {
        get => removeOutliers;
        set => removeOutliers = value;
    }

    public double OutlierStdDevMultiplier
    {
        get => outlierStdDevMultiplier;
        set => outlierStdDevMultiplier = value;
    }

    public Boolean UseFilter
    {
        get => useFilter;
        set => useFilter = value;
    }

    public double CutoffWavelength
    {
        get => cutoffWavelength;
        set => cutoffWavelength = value;
    }

    public TwoDThreeDTypeEnum TwoDThreeDType
    {
        get => twoDThreeDType;
        set => twoDThreeDType = value;
    }

    #region Private
    private Boolean removeOutliers;
    private double outlierStdDevMultiplier;
    private Boolean useFilter;
    private double cutoffWavelength;
    private TwoDThreeDTypeEnum twoDThreeDType;
    #endregion
    #region Constructors
    public BestFitMethod()
    {
    }

    public BestFitMethod(BestFitMethod method)
    {
        RemoveOutliers = method.RemoveOutliers;
        TwoDThreeDType = method.TwoDThreeDType;
        OutlierStdDevMultiplier = method.OutlierStdDevMultiplier;
        UseFilter = method.UseFilter;
        CutoffWavelength = method.CutoffWavelength;
    }
    #endregion
    public override bool FromPcdmisCommand(Command cmd)
    {
        // Only toggle value 2 means on; 1, 0 or any other value reads as false. ToPcdmisCommand
        // then writes 2 for true and 1 for false, so a 0 read in comes back out as 1.
        RemoveOutliers = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_OUTLIER_OPTION, 0) == 2 ? true : false;
        // The TryParse result is ignored. Under the invariant culture, text such as "3.5" parses
        // to 3.5 whatever the machine culture, and unparseable text leaves the field at 0 through
        // the out parameter. The private field is the out target because a property cannot be
        // passed as out.
        double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_BEST_FIT_STD_LIMIT, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out outlierStdDevMultiplier);
        UseFilter = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_FILTER_TOGGLE, 0) == 2 ? true : false;
        double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_WAVE_SPACING, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out cutoffWavelength);
        TwoDThreeDType = (TwoDThreeDTypeEnum)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CONSTRUCTED_FEATURE_TYPE, 0));
        return true;
    }

    public override bool ToPcdmisCommand(ref Command cmd)
    {
        cmd.SetToggleString((RemoveOutliers) ? 2 : 1, ENUM_FIELD_TYPES.ENUM_OUTLIER_OPTION, 0);
        cmd.PutText(OutlierStdDevMultiplier.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_BEST_FIT_STD_LIMIT, 0);
        cmd.SetToggleString((UseFilter) ? 2 : 1, ENUM_FIELD_TYPES.ENUM_FILTER_TOGGLE, 0);
        cmd.PutText(CutoffWavelength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_WAVE_SPACING, 0);
        cmd.SetToggleString((int)TwoDThreeDType, ENUM_FIELD_TYPES.ENUM_CONSTRUCTED_FEATURE_TYPE, 0);
        return true;
    }
    #region ICloneable
    public override object Clone()
    {
        return new BestFitMethod(this);
    }
    #endregion
    #region IComparable
    /// <summary>
    /// Returns 0 only when every field matches, with the two doubles allowed to differ by up to
    /// epsilon: multipliers 2.0 and 2.005 match, but 2.0 and 2.05 do not. Because "is" accepts
    /// subclasses, a CircleBestFitMethod argument is compared here only on these five fields.
    /// </summary>
    public override int CompareTo(object obj)
    {
        if(obj is BestFitMethod)
        {
            var item = obj as BestFitMethod;
            if (RemoveOutliers != item.RemoveOutliers || Math.Abs(OutlierStdDevMultiplier - item.OutlierStdDevMultiplier) > epsilon ||
                UseFilter != item.UseFilter || Math.Abs(CutoffWavelength - item.CutoffWavelength) > epsilon ||
                TwoDThreeDType != item.TwoDThreeDType)
                return -1;
            return 0;
        }

        return -1;
    }
    #endregion
}
