/*
 * Maps the PC-DMIS slot construction commands, both round and square, to and from a
 * ConstructedSlot object. The object holds the theoretical and measured major and minor axes, the
 * theoretical and measured slot direction vectors, and an inside/outside setting.
 * fromPcdmisCommand picks the slot type and method object, runs the base parse, then reads the
 * slot-specific fields from the command's text. toPcdmisCommand does not call the base writer: it
 * writes the ID, coordinate type, method fields, points, axes, vectors, reference IDs and toggles
 * itself. CreateCommand adds a command of the matching type and then fills it through
 * toPcdmisCommand.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedSlot : ConstructedFeature
    {
        /// <summary>
        /// The major and minor axes hold the slot length and width. They are read from and written
        /// to the LENGTH and WIDTH fields, in theoretical and measured pairs.
        /// </summary>
        private double theoMajorAxis;
        private double theoMinorAxis;
        private double measMajorAxis;
        private double measMinorAxis;
        /// <summary>
        /// These are the theoretical and measured slot direction vectors, carried in the
        /// SLOTVEC_I/J/K fields. A null vector is skipped both when comparing and when writing.
        /// </summary>
        private IVector angleVector;
        private IVector measAngleVector;
        /// <summary>
        /// A new object reports the best-fit-with-recompensation type until a command is read or
        /// Type is set.
        /// </summary>
        private ConstructedSlotTypeEnum type = ConstructedSlotTypeEnum.CONST_BFRE_SLOT;
        public ConstructedSlotTypeEnum Type { get => type; set => type = value; }
        public double TheoMajorAxis { get => theoMajorAxis; set => theoMajorAxis = value; }
        public double TheoMinorAxis { get => theoMinorAxis; set => theoMinorAxis = value; }
        public double MeasMajorAxis { get => measMajorAxis; set => measMajorAxis = value; }
        public double MeasMinorAxis { get => measMinorAxis; set => measMinorAxis = value; }
        public IVector AngleVector { get => angleVector; set => angleVector = value; }
        public IVector MeasAngleVector { get => measAngleVector; set => measAngleVector = value; }
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        public InOutTypeEnum InOutType { get => inOutType; set => inOutType = value; }
        /// <summary>
        /// A new list is built on every read, covering the four round slot types and the five
        /// square slot types. toPcdmisCommand refuses a command of any other type.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<PCDLRN.OBTYPE> {
            PCDLRN.OBTYPE.CONST_ROUND_SLOT,
            PCDLRN.OBTYPE.CONST_BF_SLOT,
            PCDLRN.OBTYPE.CONST_BFRE_SLOT,
            PCDLRN.OBTYPE.CONST_PROJ_SLOT,
            PCDLRN.OBTYPE.CONST_CAST_SLOT,
            PCDLRN.OBTYPE.CONST_BF_SQSLOT,
            PCDLRN.OBTYPE.CONST_BFRE_SQSLOT,
            PCDLRN.OBTYPE.CONST_PROJ_SQSLOT,
            PCDLRN.OBTYPE.CONST_CAST_SQSLOT
        };

        public ConstructedSlot() : base()
        {
            initialize();
        }

        /// <summary>
        /// initialize runs before the parse, so the axes start at 0 and both vectors start
        /// non-null. Any field the command fails to supply keeps those defaults.
        /// </summary>
        public ConstructedSlot(PCDLRN.Command cmd) : base()
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// This constructor does not call initialize, so a source with null vectors gives a copy
        /// with null vectors too.
        /// </summary>
        public ConstructedSlot(ConstructedSlot feature) : base(feature)
        {
            Type = feature.Type;
            InOutType = feature.InOutType;
            MeasMajorAxis = feature.MeasMajorAxis;
            MeasMinorAxis = feature.MeasMinorAxis;
            TheoMajorAxis = feature.TheoMajorAxis;
            TheoMinorAxis = feature.TheoMinorAxis;
            if (feature.AngleVector != null)
            {
                // Cloning the vector means the copy and the source never share a vector instance,
                // so changing one does not move the other. The cast to Vector assumes the source
                // holds a Vector.
                AngleVector = (feature.AngleVector as Vector).Clone() as Vector;
            }
            if (feature.MeasAngleVector != null)
            {
                MeasAngleVector = (feature.MeasAngleVector as Vector).Clone() as Vector;
            }
        }
        /// <summary>
        /// Resets every slot-specific field to its starting value: both axes to 0, new empty
        /// vectors, and the OUT setting.
        /// </summary>
        private void initialize()
        {
            theoMajorAxis = 0;
            theoMinorAxis = 0;
            measMajorAxis = 0;
            measMinorAxis = 0;
            angleVector = new Vector();
            measAngleVector = new Vector();
            this.inOutType = InOutTypeEnum.OUT;
        }

        public override object Clone()
        {
            return new ConstructedSlot(this);
        }

        /// <summary>
        /// The result is only 0 or -1, so this acts as an equality test. Axes count as equal within
        /// 1e-05. For example, 10.000004 against 10.000012 differs by 8e-06 and still matches.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ConstructedSlot))
            {
                return -1;
            }
            if (base.CompareTo(obj) != 0)
            {
                return -1;
            }
            var that = obj as ConstructedSlot;
            // Each vector is compared only when this object's vector is non-null. If
            // this.AngleVector is null, any value on the other side passes.
            if (this.Type != that.Type ||
                Math.Abs(this.TheoMajorAxis - that.TheoMajorAxis) > 1e-05 ||
                Math.Abs(this.TheoMinorAxis - that.TheoMinorAxis) > 1e-05 ||
                Math.Abs(this.MeasMajorAxis - that.MeasMajorAxis) > 1e-05 ||
                Math.Abs(this.MeasMinorAxis - that.MeasMinorAxis) > 1e-05 ||
                this.InOutType != that.InOutType||
                (this.AngleVector != null && (this.AngleVector as Vector).CompareTo(that.AngleVector) != 0 ||
                this.MeasAngleVector != null && (this.MeasAngleVector as Vector).CompareTo(that.MeasAngleVector) != 0)
                )
            {
                return -1;
            }
            return 0;
        }

        /// <summary>
        /// Unlike the point and sphere classes, this has no else branch returning false. An
        /// unrecognised command type keeps the current Type and still goes on to the base parse.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type == PCDLRN.OBTYPE.CONST_ROUND_SLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_ROUND_SLOT;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_BF_SLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_BF_SLOT;
                // The best-fit variants, with or without recompensation and round or square, all
                // share SlotBestFitMethod, and both cast variants use CastMethod. Round and
                // projected slots get no method object here.
                ConstructedMethod = new SlotBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_BFRE_SLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_BFRE_SLOT;
                ConstructedMethod = new SlotBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_PROJ_SLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_PROJ_SLOT;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_CAST_SLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_CAST_SLOT;
                ConstructedMethod = new CastMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_BF_SQSLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_BF_SQSLOT;
                ConstructedMethod = new SlotBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_BFRE_SQSLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_BFRE_SQSLOT;
                ConstructedMethod = new SlotBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_PROJ_SQSLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_PROJ_SQSLOT;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.CONST_CAST_SQSLOT)
            {
                Type = ConstructedSlotTypeEnum.CONST_CAST_SQSLOT;
                ConstructedMethod = new CastMethod();
            }

            // The base parse must succeed before any slot field is read. A failure there returns
            // false and leaves the axes and vectors as they were.
            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }
            double val = 0;

            // double.TryParse sets val to 0 when the text does not parse, so an empty or
            // non-numeric field stores 0 rather than keeping the previous value.
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0), out val);
            theoMajorAxis = val;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_WIDTH, 0), out val);
            theoMinorAxis = val;

            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0), out val);
            measMajorAxis = val;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_WIDTH, 0), out val);
            measMinorAxis = val;

            // The toggle index is cast directly to InOutTypeEnum, so this relies on the enum
            // values matching the command's toggle numbering. The writer sends the same integer
            // back.
            InOutType = (InOutTypeEnum) cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);

            double i = 0;
            double j = 0;
            double k = 0;
            // The vector is replaced only when all three components parse. If any one fails, the
            // existing vector, which is the empty Vector set by initialize on a fresh object, is
            // kept whole.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_I, 0), out i) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_J, 0), out j) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_K, 0), out k))
            {
                this.AngleVector = new Vector(i, j, k);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0), out i) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0), out j) &&
                double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0), out k))
            {
                this.MeasAngleVector = new Vector(i, j, k);
            }

            return true;
        }

        /// <summary>
        /// This writes every field itself rather than calling the base writer, so a field added to
        /// the base conversion is not sent for slots unless it is added here too.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!SupportedCommandTypes.Contains(cmd.Type))
            {
                return false;
            }
            cmd.ID = this.ID;
            // The coordinate type is written as its integer value, and it decides below whether
            // the point goes to the cartesian or the polar fields.
            cmd.PutText(((int)CoordinateType).ToString(), PCDLRN.ENUM_FIELD_TYPES.COORD_TYPE, 0);

            // The method-specific fields are written through ConstructedMethod, which
            // fromPcdmisCommand sets only for the best-fit and cast slot types.
            ConstructedMethod.toPcdmisCommand(ref cmd);
            if (this.CoordinateType == CoordinateTypeEnum.CARTESIAN)
            {
                cmd.PutText(this.TheoPoint.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_X, 0);
                cmd.PutText(this.TheoPoint.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 0);
                cmd.PutText(this.TheoPoint.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 0);
                cmd.PutText(this.TheoPoint.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_I, 0);
                cmd.PutText(this.TheoPoint.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_J, 0);
                cmd.PutText(this.TheoPoint.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_K, 0);
            }
            else
            {
                // In the polar branch, the X, Y and Z components are written to the R, A and H
                // fields, while the vector still goes to I, J and K.
                cmd.PutText(this.TheoPoint.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_R, 0);
                cmd.PutText(this.TheoPoint.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_A, 0);
                cmd.PutText(this.TheoPoint.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_H, 0);
                cmd.PutText(this.TheoPoint.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_I, 0);
                cmd.PutText(this.TheoPoint.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_J, 0);
                cmd.PutText(this.TheoPoint.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_K, 0);
            }
            cmd.PutText(this.theoMajorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            cmd.PutText(this.theoMinorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_WIDTH, 0);
            if (this.angleVector != null)
            {
                cmd.PutText(this.angleVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_I, 0);
                cmd.PutText(this.angleVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_J, 0);
                cmd.PutText(this.angleVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_K, 0);
            }

            if (this.CoordinateType == CoordinateTypeEnum.CARTESIAN)
            {
                cmd.PutText(this.MeasPoint.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_X, 0);
                cmd.PutText(this.MeasPoint.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_Y, 0);
                cmd.PutText(this.MeasPoint.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_Z, 0);
                cmd.PutText(this.MeasPoint.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_I, 0);
                cmd.PutText(this.MeasPoint.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_J, 0);
                cmd.PutText(this.MeasPoint.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_K, 0);
            }
            else
            {
                cmd.PutText(this.MeasPoint.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_R, 0);
                cmd.PutText(this.MeasPoint.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_A, 0);
                cmd.PutText(this.MeasPoint.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_H, 0);
                cmd.PutText(this.MeasPoint.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_I, 0);
                cmd.PutText(this.MeasPoint.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_J, 0);
                cmd.PutText(this.MeasPoint.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_K, 0);
            }
            cmd.PutText(this.measMajorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
            cmd.PutText(this.measMinorAxis.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_WIDTH, 0);
            if (this.MeasAngleVector != null)
            {
                cmd.PutText(this.MeasAngleVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_I, 0);
                cmd.PutText(this.MeasAngleVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_J, 0);
                cmd.PutText(this.MeasAngleVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_K, 0);
            }

            // The user-defined-theos toggle is sent as 2 when UserDefinedTheos is true and 1 when
            // it is false.
            cmd.SetToggleString((UserDefinedTheos ? 2 : 1), PCDLRN.ENUM_FIELD_TYPES.USER_DEFINED_THEOS, 0);
            // With exactly one reference, it goes to REF_ID index 0. With several, the indices
            // start at 1: for example, ["A","B"] writes A to index 1 and B to index 2. An empty
            // list writes no REF_ID.
            for(int i = 0; i < RefIds.Count; i++)
            {
                if(RefIds.Count == 1)
                {
                    cmd.PutText(RefIds[i], PCDLRN.ENUM_FIELD_TYPES.REF_ID, i);
                }
                else
                {
                    cmd.PutText(RefIds[i], PCDLRN.ENUM_FIELD_TYPES.REF_ID, i + 1);
                }
            }
            // The inside/outside toggle is written last, as the same integer that
            // fromPcdmisCommand reads back.
            cmd.SetToggleString((int) InOutType, PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            return true;
        }

        /// <summary>
        /// Adds a command whose OBTYPE mirrors Type, fills it from this object, and returns it. If
        /// Type matches none of the nine branches, null is returned.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command retCmd = null;
            if (Type == ConstructedSlotTypeEnum.CONST_ROUND_SLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_ROUND_SLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_BF_SLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BF_SLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_BFRE_SLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BFRE_SLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_PROJ_SLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PROJ_SLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_CAST_SLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CAST_SLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_BF_SQSLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BF_SQSLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_BFRE_SQSLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_BFRE_SQSLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_PROJ_SQSLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_PROJ_SQSLOT, true);
            }
            else if (Type == ConstructedSlotTypeEnum.CONST_CAST_SQSLOT)
            {
                retCmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CONST_CAST_SQSLOT, true);
            }
            if (retCmd != null)
            {
                toPcdmisCommand(ref retCmd);
            }
            return retCmd;
        }
    }
}
