/*
 * Extends the best-fit options with a math type. Each conversion, copy and comparison first runs
 * the BestFitMethod version for the five inherited fields, then handles ENUM_BEST_FIT_MATH_TYPE.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using System;

namespace PcDmisDispatcher.ConstructedMethods;

public class CircleBestFitMethod :  BestFitMethod
{
    public BesifitMathTypeEnum BestFitMathType
    {
        get => bestFitMathType;
        set => bestFitMathType = value;
    }
    #region Private
    /// <summary>
    /// LEAST_SQR until a command is read or the property is set.
    /// </summary>
    private BesifitMathTypeEnum bestFitMathType = BesifitMathTypeEnum.LEAST_SQR;
    #endregion
    #region Constructors
    public CircleBestFitMethod()
    {
    }
    public CircleBestFitMethod(CircleBestFitMethod method): base(method)
    {
        BestFitMathType = method.BestFitMathType;
    }
    #endregion
    public override bool FromPcdmisCommand(Command cmd)
    {
        // The base call fills the five inherited fields. Its result is discarded, and this method
        // returns true regardless.
        base.FromPcdmisCommand(cmd);
        BestFitMathType = (BesifitMathTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_BEST_FIT_MATH_TYPE, 0);
        return true;
    }

    public override bool ToPcdmisCommand(ref Command cmd)
    {
        base.ToPcdmisCommand(ref cmd);
        cmd.SetToggleString((int)BestFitMathType, ENUM_FIELD_TYPES.ENUM_BEST_FIT_MATH_TYPE, 0);
        return true;
    }
    #region ICloneable
    public override object Clone()
    {
        return new CircleBestFitMethod(this);
    }
    #endregion
    #region IComparable
    public override int CompareTo(object obj)
    {
        if(obj is CircleBestFitMethod)
        {
            // BestFitMethod.CompareTo checks the inherited fields with its epsilon rule. Any
            // mismatch there ends the comparison with -1 before the math type is looked at.
            if(base.CompareTo(obj) != 0)
                return -1;
            var item = obj as CircleBestFitMethod;
            if (BestFitMathType != item.BestFitMathType)
                return -1;
            return 0;
        }

        return -1;
    }
    #endregion
}
