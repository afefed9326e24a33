/*
 * Carries the curve type of a constructed feature and copies it between this object and the
 * ENUM_CONST_CURVE_TYPE toggle of a PCDLRN Command. Clone and CompareTo work on that single field.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using System;

namespace PcDmisDispatcher.ConstructedMethods;

public class CastMethod : BaseMethod
{
    
    public CurveTypeEnum CurveType
    {
        get => curveType;
        set => curveType = value;
    }
    #region Private
    /// <summary>
    /// Dependent until a command is read or CurveType is set.
    /// </summary>
    private CurveTypeEnum curveType = CurveTypeEnum.Dependent;
    #endregion
    #region Contructors
    public CastMethod()
    {
    }
    public CastMethod(CastMethod method)
    {
        CurveType = method.CurveType;
    }
    #endregion
    public override bool FromPcdmisCommand(Command cmd)
    {
        // The toggle number is cast unchecked, so a value outside the enum is stored and later
        // written back as the same number.
        CurveType = (CurveTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CONST_CURVE_TYPE, 0);
        return true;
    }

    public override bool ToPcdmisCommand(ref Command cmd)
    {
        cmd.SetToggleString((int)CurveType, ENUM_FIELD_TYPES.ENUM_CONST_CURVE_TYPE, 0);
        return true;
    }
    #region ICloneable
    public override object Clone()
    {
        return new CastMethod(this);
    }
    #endregion
    #region IComparable
    /// <summary>
    /// Gives 0 only for a CastMethod with the same CurveType. A different type, null or another
    /// class gives -1.
    /// </summary>
    public override int CompareTo(object obj)
    {
        if(obj is CastMethod)
        {
            var item = obj as CastMethod;
            if(CurveType != item.CurveType)
                return -1;
            return 0;
        }
        return -1;
    }
    #endregion
}
