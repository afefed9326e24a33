/*
 * Holds the settings for a circle constructed from a cone: circular type, trace value and, for the
 * HEIGHT type only, a reference point and reference vector. Both conversions touch the ref point
 * and vector only when CircularType is HEIGHT, and CompareTo ignores them otherwise. All three
 * members therefore agree on when those two fields matter.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using System;
using System.Globalization;
using System.Linq;

namespace PcDmisDispatcher.ConstructedMethods;

public class CircleConeMethod : BaseMethod
{
    public ConstructedCircleCircularTypeEnum CircularType
    {
        get => circularType;
        set => circularType = value;
    }

    public double TraceValue
    {
        get => traceValue;
        set => traceValue = value;
    }

    public ConstructedCircleConeRefPointTypeEnum RefPoint
    {
        get => refPoint;
        set => refPoint = value;
    }

    public ConstructedCircleConeRefVectorTypeEnum RefVector
    {
        get => refVector;
        set => refVector = value;
    }

    #region Private
    /// <summary>
    /// Defaults are the HEIGHT type, CONE_VECTOR and CONE_VERTEX; traceValue starts at 0.
    /// </summary>
    private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
    private ConstructedCircleConeRefVectorTypeEnum refVector = ConstructedCircleConeRefVectorTypeEnum.CONE_VECTOR;
    private ConstructedCircleConeRefPointTypeEnum refPoint = ConstructedCircleConeRefPointTypeEnum.CONE_VERTEX;
    private double traceValue;
    #endregion
    #region Constructors
    public CircleConeMethod()
    { 
    }
    public CircleConeMethod(CircleConeMethod method)
    {
        CircularType = method.CircularType;
        RefPoint = method.RefPoint;
        RefVector = method.RefVector;
        TraceValue = method.TraceValue;
    }
    #endregion
    public override bool FromPcdmisCommand(Command cmd)
    {
        CircularType = (ConstructedCircleCircularTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CIRCULAR_TYPE, 0);
        // Parsed straight into the field under the invariant culture. Unparseable text leaves
        // traceValue at 0, and the method still returns true.
        double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_CIRCLE_TRACE_VALUE, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out traceValue);
        // For any other circular type, RefPoint and RefVector are not read and keep their earlier
        // values (the defaults on a fresh instance). The ref vector comes from the
        // ENUM_ALIGNMENT_AXIS_TYPE toggle, the same field AlignmentMethod uses for its axis.
        if (circularType == ConstructedCircleCircularTypeEnum.HEIGHT)
        {
            RefPoint = (ConstructedCircleConeRefPointTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CIRCLE_CONE_REF_POINT, 0);
            RefVector = (ConstructedCircleConeRefVectorTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_ALIGNMENT_AXIS_TYPE, 0);
        }
        return true;
    }

    public override bool ToPcdmisCommand(ref Command cmd)
    {
        cmd.SetToggleString((int)CircularType, ENUM_FIELD_TYPES.ENUM_CIRCULAR_TYPE, 0);
        cmd.PutText(TraceValue.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_CIRCLE_TRACE_VALUE, 0);
        // This mirrors the read side: for a non-HEIGHT type, the command's ref point and ref
        // vector toggles are left as they were.
        if(circularType == ConstructedCircleCircularTypeEnum.HEIGHT)
        {
            cmd.SetToggleString((int)RefPoint, ENUM_FIELD_TYPES.ENUM_CIRCLE_CONE_REF_POINT, 0);
            cmd.SetToggleString((int)RefVector, ENUM_FIELD_TYPES.ENUM_ALIGNMENT_AXIS_TYPE, 0);
        }
        return true;
    }
    #region ICloneable
    public override object Clone()
    {
        return new CircleConeMethod(this);
    }
    #endregion
    #region IComparable
    public override int CompareTo(object obj)
    {
        if(obj is CircleConeMethod)
        {
            var item = obj as CircleConeMethod;
            // Written as !(difference < epsilon), so a difference of exactly epsilon, or a NaN
            // trace value on either side, makes the two unequal. Trace values 5.0 and 5.004 still
            // match.
            if (!(Math.Abs(TraceValue - item.TraceValue) < epsilon) || CircularType != item.CircularType)
                return -1;
            if (CircularType == ConstructedCircleCircularTypeEnum.HEIGHT)
            {
                if (RefPoint != item.RefPoint || RefVector != item.RefVector)
                    return -1;
            }
            return 0;
        }
        return -1;
    }
    #endregion
}
