/*
 * Mirrors the circle-construction commands of the PCDLRN interface, the thirteen command types
 * listed in SupportedCommandTypes, as one class keyed by the Type enum. fromPcdmisCommand maps the
 * command type to Type and, for some types, to a construction-method object. It then reads the
 * shared base fields, the theoretical and measured diameters and the in/out toggle, and
 * toPcdmisCommand writes them back. CreateCommand maps Type back to a command type, adds that
 * command to a part program and fills it. Clone and CompareTo give a field-by-field copy and an
 * equality test.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ConstructedCircle : ConstructedFeature
    {
        private ConstructedCircleTypeEnum type = ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE;
        private double theoDiameter;
        private double measDiameter;
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;

        public ConstructedCircleTypeEnum Type { get => type; set => type = value; }
        public double TheoDiameter { get => theoDiameter; set => theoDiameter = value; }
        public double MeasDiameter { get => measDiameter; set => measDiameter = value; }
        public InOutTypeEnum InOutType { get => inOutType; set => inOutType = value; }

        /// <summary>
        /// Built anew on each access. toPcdmisCommand accepts a command of any type in this list,
        /// whether or not it matches Type.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>()
        {
            OBTYPE.CONST_BFRE_CIRCLE,
            OBTYPE.CONST_BF_CIRCLE,
            OBTYPE.CONST_PROJ_CIRCLE,
            OBTYPE.CONST_REV_CIRCLE,
            OBTYPE.CONST_CONE_CIRCLE,
            OBTYPE.CONST_CAST_CIRCLE,
            OBTYPE.CONST_INT_CIRCLE,
            OBTYPE.CONST_TANLINES_CIRCLE,
            OBTYPE.CONST_TANCIRCLES_CIRCLE,
            OBTYPE.CONST_SCAN_SEG_ARC,
            OBTYPE.CONST_MIN_CIRCLE_SCAN,
            OBTYPE.CONST_SPHERE_CIRCLE,
            OBTYPE.CONST_CYLINDER_CIRCLE
        };

        /// <summary>
        /// Type keeps its field default, CONST_BFRE_CIRCLE, until fromPcdmisCommand or the setter
        /// changes it.
        /// </summary>
        public ConstructedCircle()
        {
            theoDiameter = 0.0;
            measDiameter = 0.0;
            inOutType = InOutTypeEnum.OUT;
        }

        /// <summary>
        /// Sets defaults before reading, so unparsed values stay at 0 and OUT. The bool result of
        /// fromPcdmisCommand is discarded, and Type stays CONST_BFRE_CIRCLE when the command type
        /// is unsupported.
        /// </summary>
        public ConstructedCircle(Command cmd)
        {
            theoDiameter = 0;
            measDiameter = 0;
            inOutType = InOutTypeEnum.OUT;
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies the four circle fields after the base copy constructor has copied the shared
        /// ones.
        /// </summary>
        public ConstructedCircle(ConstructedCircle feature): base(feature)
        {
            Type = feature.Type;
            InOutType = feature.InOutType;
            MeasDiameter = feature.MeasDiameter;
            TheoDiameter = feature.TheoDiameter;
        }


        public override object Clone()
        {
            return new ConstructedCircle(this);
        }

        /// <summary>
        /// Equality test: returns 0 when the base comparison and all four circle fields agree,
        /// otherwise -1. Diameters match within 0.00001, so 10.000005 and 10.0 compare equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCircle)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }

                ConstructedCircle compareCircle = obj as ConstructedCircle;

                if (Type != compareCircle.Type
                    || Math.Abs(TheoDiameter - compareCircle.TheoDiameter) > 0.00001
                    || Math.Abs(MeasDiameter - compareCircle.MeasDiameter) > 0.00001
                    || InOutType != compareCircle.InOutType
                    )
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Type and ConstructedMethod are set before the base read, so they stay set even when the
        /// base read returns false. Only the best-fit, cone, scan-segment, minimum-scan, sphere and
        /// cylinder types assign a ConstructedMethod here; the other six types leave the existing
        /// value in place.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.CONST_BFRE_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE;
                ConstructedMethod = new CircleBestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BF_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_BF_CIRCLE;
                ConstructedMethod = new CircleBestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PROJ_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_PROJ_CIRCLE; ;
            }
            else if (cmd.Type == OBTYPE.CONST_REV_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_REV_CIRCLE;
            }
            else if (cmd.Type == OBTYPE.CONST_CONE_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_CONE_CIRCLE;
                ConstructedMethod = new CircleConeMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_CAST_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_CAST_CIRCLE;
            }
            else if (cmd.Type == OBTYPE.CONST_INT_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_INT_CIRCLE;
            }
            else if (cmd.Type == OBTYPE.CONST_TANLINES_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_TANLINES_CIRCLE;
            }
            else if (cmd.Type == OBTYPE.CONST_TANCIRCLES_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_TANCIRCLES_CIRCLE;
            }
            else if (cmd.Type == OBTYPE.CONST_SCAN_SEG_ARC)
            {
                Type = ConstructedCircleTypeEnum.CONST_SCAN_SEG_ARC;
                ConstructedMethod = new ScanSegmentMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_MIN_CIRCLE_SCAN)
            {
                Type = ConstructedCircleTypeEnum.CONST_MIN_CIRCLE_SCAN;
                ConstructedMethod = new CircleScanMinimumMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_SPHERE_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_SPHERE_CIRCLE;
                ConstructedMethod = new CircleSphereMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_CYLINDER_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_CYLINDER_CIRCLE;
                ConstructedMethod = new CircleCylinderMethod();
            }
            else
            {
                // An unsupported type returns here, before any field is changed.
                return false;
            }

            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }

            // Unparsable diameter text sets the field to 0, because TryParse writes its out value
            // even on failure.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM), out theoDiameter);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM), out measDiameter);
            // The raw toggle index is cast to the enum, the same integer toPcdmisCommand writes
            // back.
            InOutType = (InOutTypeEnum)cmd[ENUM_FIELD_TYPES.INOUT_TYPE];


            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            // Checks membership in the supported list, not equality with Type, so a circle can be
            // written into a command of a different circle type.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
            {
                return false;
            }

            if (!base.toPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }

            cmdPcdmis.PutText(TheoDiameter.ToString(), ENUM_FIELD_TYPES.THEO_DIAM);
            cmdPcdmis.PutText(MeasDiameter.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM);
            cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.INOUT_TYPE);
            // UserDefinedTheos is written as toggle 2 for true and 1 for false. fromPcdmisCommand
            // in this class does not read this field.
            cmdPcdmis.SetToggleString(UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.USER_DEFINED_THEOS);
            return true;
        }

        /// <summary>
        /// Maps Type to the matching command type one-to-one. If Type holds a value outside the
        /// thirteen handled cases, no command is added and null is returned.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdCircle = null;

            if (Type == ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_BFRE_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_BF_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_BF_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_PROJ_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_PROJ_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_REV_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_REV_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_CONE_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_CONE_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_CAST_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_CAST_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_INT_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_INT_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_TANLINES_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_TANLINES_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_TANCIRCLES_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_TANCIRCLES_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_SCAN_SEG_ARC)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_SCAN_SEG_ARC, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_MIN_CIRCLE_SCAN)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_MIN_CIRCLE_SCAN, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_SPHERE_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_SPHERE_CIRCLE, true);
            }
            else if (Type == ConstructedCircleTypeEnum.CONST_CYLINDER_CIRCLE)
            {
                cmdCircle = partProgram.Commands.Add(OBTYPE.CONST_CYLINDER_CIRCLE, true);
            }

            if (cmdCircle != null)
            {
                // The bool result of toPcdmisCommand is not checked, so the added command is
                // returned either way.
                toPcdmisCommand(ref cmdCircle);
            }

            return cmdCircle;
        }
    }
}
