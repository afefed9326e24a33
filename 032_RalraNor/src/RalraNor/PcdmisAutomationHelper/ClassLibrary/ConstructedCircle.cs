/*
 * Maps a constructed circle between PC-DMIS commands and a plain object holding its circle kind,
 * its theoretical and measured diameter and its in/out toggle. fromPcdmisCommand picks the kind
 * from the command type, and for some kinds a method object. It then lets the base class read its
 * part and reads the diameters and toggle. toPcdmisCommand writes the same fields back after the
 * base class writes its part, and CreateCommand appends a matching command to a part program and
 * fills it through toPcdmisCommand. Clone and CompareTo work field by field, with diameters
 * compared to a 1e-05 tolerance.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedCircle : ConstructedFeature
    {
        // Circle Types
        private ConstructedCircleTypeEnum type = ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE;

        // Theos
        private double theoDiameter;

        // Meas
        private double measDiameter;

        // Additional
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;

        // Properties
        public ConstructedCircleTypeEnum Type { get { return type; } set { type = value; } }
        public double TheoDiameter { get { return theoDiameter; } set { theoDiameter = value; } }
        public double MeasDiameter { get { return measDiameter; } set { measDiameter = value; } }
        public InOutTypeEnum InOutType { get { return inOutType; } set { inOutType = value; } }

        /// <summary>
        /// Builds a fresh list of the 13 command types this class accepts each time it is read, so
        /// a caller that changes the returned list changes nothing here; toPcdmisCommand checks
        /// membership against it.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>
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
            }
        }

        public ConstructedCircle()
        {
            theoDiameter = 0;
            measDiameter = 0;

            inOutType = InOutTypeEnum.OUT;
        }

        /// <summary>
        /// Starts from the same defaults as the parameterless constructor and then reads the
        /// command. The bool from fromPcdmisCommand is dropped, so an unsupported command type
        /// leaves zero diameters, OUT and the best-fit kind from the field initializer.
        /// </summary>
        public ConstructedCircle(Command cmd)
        {
            theoDiameter = 0;
            measDiameter = 0;

            inOutType = InOutTypeEnum.OUT;

            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy constructor behind Clone: the source goes to the base copy constructor, then this
        /// class's four value-type fields are copied.
        /// </summary>
        public ConstructedCircle(ConstructedCircle feature)
            : base(feature)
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
        /// Works as an equality test, not an ordering. It returns 0 only when the base comparison
        /// returns 0 and every circle field matches, and -1 otherwise, never 1. A null or
        /// non-circle argument also gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCircle)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedCircle a = this;
                ConstructedCircle b = obj as ConstructedCircle;

                // Diameters match when they differ by at most 1e-05. For example, 10.000004
                // against 10.00001 differs by 0.000006 and counts as equal, while 10 against
                // 10.00002 differs by 0.00002 and gives -1.
                if ((a.Type != b.Type) ||
                    (Math.Abs(a.TheoDiameter - b.TheoDiameter) > 1e-05) ||
                    (Math.Abs(a.MeasDiameter - b.MeasDiameter) > 1e-05) ||
                    (a.InOutType != b.InOutType))
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Returns false without changing anything when the command type is not one of the circle
        /// types handled below.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            // Only the two best-fit kinds and the cone, scan-segment, minimum-scan, sphere and
            // cylinder kinds assign a new ConstructedMethod here; the other kinds keep whatever
            // ConstructedMethod already holds.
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
                Type = ConstructedCircleTypeEnum.CONST_PROJ_CIRCLE;
            else if (cmd.Type == OBTYPE.CONST_REV_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_REV_CIRCLE;
            else if (cmd.Type == OBTYPE.CONST_CONE_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_CONE_CIRCLE;
                ConstructedMethod = new CircleConeMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_CAST_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_CAST_CIRCLE;
            else if (cmd.Type == OBTYPE.CONST_INT_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_INT_CIRCLE;
            else if (cmd.Type == OBTYPE.CONST_TANLINES_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_TANLINES_CIRCLE;
            else if (cmd.Type == OBTYPE.CONST_TANCIRCLES_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_TANCIRCLES_CIRCLE;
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
                return false;

            // Type and ConstructedMethod are set before the base read runs, and the circle fields
            // are read only if it succeeds. When it fails, the method returns false with Type and
            // ConstructedMethod already changed.
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // double.TryParse stores 0 when the text does not parse, so an empty or non-numeric
            // diameter field reads as 0 instead of failing the call. Parsing uses the current
            // culture, as do the ToString calls in toPcdmisCommand.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 0), out theoDiameter);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 0), out measDiameter);

            // The toggle's integer value is cast straight to InOutTypeEnum, so the enum's numeric
            // values must line up with the toggle positions in the command; the reverse cast is
            // used when writing.
            InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.INOUT_TYPE, 0);

            return true;
        }

        /// <summary>
        /// Accepts any supported circle command type, even one that differs from Type, and returns
        /// false before writing anything for other types.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
                return false;

            // Circle fields are written only after the base write succeeds.
            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;

            cmdPcdmis.PutText(TheoDiameter.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
            cmdPcdmis.PutText(MeasDiameter.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);

            cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);

            // UserDefinedTheos is turned into the USER_DEFINED or NOT_USER_DEFINED toggle
            // position.
            cmdPcdmis.SetToggleString((UserDefinedTheos ? (int)UserDefinedTheosType.USER_DEFINED : (int)UserDefinedTheosType.NOT_USER_DEFINED), ENUM_FIELD_TYPES.USER_DEFINED_THEOS, 0);

            return true;
        }

        /// <summary>
        /// Appends a new command whose type matches Type to the part program's command list, then
        /// fills it through toPcdmisCommand without checking that call's result. If Type matches no
        /// branch, nothing is added and null is returned.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdFeature = null;

            if (Type == ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_BFRE_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_BF_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_BF_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_PROJ_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_PROJ_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_REV_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_REV_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_CONE_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_CONE_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_CAST_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_CAST_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_INT_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_INT_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_TANLINES_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_TANLINES_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_TANCIRCLES_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_TANCIRCLES_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_SCAN_SEG_ARC)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_SCAN_SEG_ARC, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_MIN_CIRCLE_SCAN)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_MIN_CIRCLE_SCAN, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_SPHERE_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_SPHERE_CIRCLE, true);
            else if (Type == ConstructedCircleTypeEnum.CONST_CYLINDER_CIRCLE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_CYLINDER_CIRCLE, true);

            // Skips the write when no branch matched and no command was created.
            if (cmdFeature != null)
                toPcdmisCommand(ref cmdFeature);

            return cmdFeature;
        }
    }
}
