/*
 * Holds the alignment-axis setting of a constructed feature and copies it between this object and
 * the ENUM_ALIGNMENT_AXIS_TYPE toggle of a PCDLRN Command. Clone and CompareTo work on that single
 * field.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using PCDLRN;

namespace PcDmisDispatcher.ConstructedMethods;

public class AlignmentMethod : BaseMethod
{
    public AlignmentMethodAxisTypeEnum Axis
    {
        get => axis;
        set => axis = value;
    }

    #region Private
    /// <summary>
    /// WORKPLANE until a command is read or Axis is set.
    /// </summary>
    private AlignmentMethodAxisTypeEnum axis = AlignmentMethodAxisTypeEnum.WORKPLANE;
    #endregion

    #region Constructors
    public AlignmentMethod()
    {
    }

    public AlignmentMethod(AlignmentMethod method)
    {
        Axis = method.Axis;
    }
    #endregion

    public override bool FromPcdmisCommand(Command cmd)
    {
        // The raw toggle number is cast without a range check, so a number with no enum member is
        // kept as is and written back unchanged.
        Axis = (AlignmentMethodAxisTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.ENUM_ALIGNMENT_AXIS_TYPE, 0);
        return true;
    }

    public override bool ToPcdmisCommand(ref Command cmd)
    {
        cmd.SetToggleString((int)Axis, ENUM_FIELD_TYPES.ENUM_ALIGNMENT_AXIS_TYPE, 0);
        return true;
    }

    #region ICloneable
    public override object Clone()
    {
        return new AlignmentMethod(this);
    }
    #endregion
    #region IComparable
    /// <summary>
    /// Returns 0 only for an AlignmentMethod with the same Axis. Null or any other type gives -1,
    /// so this tests equality and imposes no ordering.
    /// </summary>
    public override int CompareTo(object obj)
    {
        if(obj is AlignmentMethod)
        {
            var item = obj as AlignmentMethod;
            if (Axis != item.Axis)
                return -1;
            return 0;
        }

        return -1;
    }
    #endregion
}
