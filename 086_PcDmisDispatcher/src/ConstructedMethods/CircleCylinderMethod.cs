/*
 * Holds the settings for a circle constructed from a cylinder: circular type, reference point,
 * reference vector and a theoretical height, each mapped to a PCDLRN Command field. Unlike the
 * cone variant, all four fields are read, written and compared whatever the circular type.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using System;
using System.Globalization;
using System.Linq;

namespace PcDmisDispatcher.ConstructedMethods;

public class CircleCylinderMethod : BaseMethod
{
    public ConstructedCircleCircularTypeEnum CircularType
    {
        get => circularType;
        set => circularType = value;
    }

    public ConstructedCircleCylinderRefPointTypeEnum RefPoint
    {
        get => refPoint;
        set => refPoint = value;
    }

    public ConstructedCircleCylinderRefVectorTypeEnum RefVector
    {
        get => refVector;
        set => refVector = value;
    }

    public double TheoHeight
    {
        get => theoHeight;
        set => theoHeight = value;
    }

    #region Private
    private ConstructedCircleCircularTypeEnum circularType = ConstructedCircleCircularTypeEnum.HEIGHT;
    /// <summary>
    /// Defaults are the HEIGHT type, CYLINDER_VECTOR and CYLINDER_START; theoHeight starts at 0.
    /// </summary>
    private ConstructedCircleCylinderRefVectorTypeEnum refVector = ConstructedCircleCylinderRefVectorTypeEnum.CYLINDER_VECTOR;
    private ConstructedCircleCylinderRefPointTypeEnum refPoint = ConstructedCircleCylinderRefPointTypeEnum.CYLINDER_START;
    private double theoHeight;
    #endregion
    #region Constructors
    public CircleCylinderMethod()
    {
    }

    public CircleCylinderMethod(CircleCylinderMethod method)
    {
        CircularType = method.CircularType;
        RefPoint = method.RefPoint;
        RefVector = method.RefVector;
        TheoHeight = method.TheoHeight;
    }
    #endregion
    public override bool FromPcdmisCommand(Command cmd)
    {
        CircularType = (ConstructedCircleCircularTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CIRCULAR_TYPE, 0);
        // The ref point uses the ENUM_CIRCLE_CONE_REF_POINT field and the ref vector uses the
        // ENUM_ALIGNMENT_AXIS_TYPE field, the same fields CircleConeMethod uses. The toggle
        // numbers are cast without a range check.
        RefPoint = (ConstructedCircleCylinderRefPointTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_CIRCLE_CONE_REF_POINT, 0);
        RefVector = (ConstructedCircleCylinderRefVectorTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_ALIGNMENT_AXIS_TYPE, 0);
        // TheoHeight is kept in the ENUM_CIRCLE_TRACE_VALUE text field. Unparseable text leaves it
        // at 0, and the method still reports true.
        double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.ENUM_CIRCLE_TRACE_VALUE, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out theoHeight);
        return true;
    }

    /// <summary>
    /// Writes the same fields that FromPcdmisCommand reads, with the height formatted under the
    /// invariant culture so the decimal separator is a dot.
    /// </summary>
    public override bool ToPcdmisCommand(ref Command cmd)
    {
        cmd.SetToggleString((int)CircularType, ENUM_FIELD_TYPES.ENUM_CIRCULAR_TYPE, 0);
        cmd.SetToggleString((int)RefPoint, ENUM_FIELD_TYPES.ENUM_CIRCLE_CONE_REF_POINT, 0);
        cmd.SetToggleString((int)RefVector, ENUM_FIELD_TYPES.ENUM_ALIGNMENT_AXIS_TYPE, 0);
        cmd.PutText(TheoHeight.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.ENUM_CIRCLE_TRACE_VALUE, 0);
        return true;
    }
    #region ICloneable
    public override object Clone()
    {
        return new CircleCylinderMethod(this);
    }
    #endregion
    #region IComparable
    public override int CompareTo(object obj)
    {
        if(obj is CircleCylinderMethod)
        {
            var item = obj as CircleCylinderMethod;
            // Heights within epsilon match: 10.0 against 10.005 is equal, but 10.0 against 10.05
            // is not. Any enum mismatch also gives -1.
            if (Math.Abs(TheoHeight - item.TheoHeight) > epsilon ||
                CircularType != item.CircularType ||
                RefPoint != item.RefPoint ||
                RefVector != item.RefVector)
                return -1;

            return 0;
        }

        return -1;
    }
    #endregion
}
