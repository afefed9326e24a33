/*
 * Maps a constructed cone between PC-DMIS commands and a plain object holding its cone kind, two
 * theoretical and two measured diameters, a theoretical and a measured length, an in/out toggle
 * and a length-or-angle toggle. Reading checks the command type, sets the kind, lets the base
 * class read and then parses the cone fields. Writing checks the type, lets the base class write,
 * then writes the same fields and the user-defined-theos toggle. CreateCommand appends a matching
 * command to a part program and fills it this way. Clone and CompareTo work field by field, with a
 * 1e-05 tolerance on the numbers.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedCone : ConstructedFeature
    {
        // Cone Types
        private ConstructedConeTypeEnum type = ConstructedConeTypeEnum.CONST_BFRE_CONE;

        // Theos
        private double theoDiameter1;
        private double theoDiameter2;
        private double theoLength;

        // Meas
        private double measDiameter1;
        private double measDiameter2;
        private double measLength;

        // Additional
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        private LengthAngleTypeEnum lengthAngleType = LengthAngleTypeEnum.Length;

        // Properties
        public ConstructedConeTypeEnum Type { get { return type; } set { type = value; } }
        public double TheoDiameter1 { get { return theoDiameter1; } set { theoDiameter1 = value; } }
        public double TheoDiameter2 { get { return theoDiameter2; } set { theoDiameter2 = value; } }
        public double TheoLength { get { return theoLength; } set { theoLength = value; } }
        public double MeasDiameter1 { get { return measDiameter1; } set { measDiameter1 = value; } }
        public double MeasDiameter2 { get { return measDiameter2; } set { measDiameter2 = value; } }
        public double MeasLength { get { return measLength; } set { measLength = value; } }
        public InOutTypeEnum InOutType { get { return inOutType; } set { inOutType = value; } }
        public LengthAngleTypeEnum LengthAngleType { get { return lengthAngleType; } set { lengthAngleType = value; } }

        /// <summary>
        /// A new five-entry list is built on every read; toPcdmisCommand only accepts command types
        /// found in it.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>
                {
                    OBTYPE.CONST_BFRE_CONE,
                    OBTYPE.CONST_BF_CONE,
                    OBTYPE.CONST_PROJ_CONE,
                    OBTYPE.CONST_REV_CONE,
                    OBTYPE.CONST_CAST_CONE
                };
            }
        }

        public ConstructedCone()
        {
            initialize();
        }

        /// <summary>
        /// The result of fromPcdmisCommand is ignored, so an unsupported command leaves the zeroed
        /// defaults from initialize and the best-fit kind.
        /// </summary>
        public ConstructedCone(Command cmd)
        {
            initialize();

            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy constructor behind Clone. It skips initialize because every cone field is copied
        /// from the source after the base copy constructor runs.
        /// </summary>
        public ConstructedCone(ConstructedCone feature)
            : base(feature)
        {
            Type = feature.Type;
            InOutType = feature.InOutType;
            LengthAngleType = feature.LengthAngleType;

            MeasDiameter1 = feature.MeasDiameter1;
            MeasDiameter2 = feature.MeasDiameter2;
            MeasLength = feature.MeasLength;
            TheoDiameter1 = feature.TheoDiameter1;
            TheoDiameter2 = feature.TheoDiameter2;
            TheoLength = feature.TheoLength;
        }

        /// <summary>
        /// Shared by the parameterless and command constructors to zero both diameters and both
        /// lengths and to reset the two toggles. Type is not reset here and keeps its field
        /// initializer.
        /// </summary>
        private void initialize()
        {
            theoDiameter1 = 0;
            theoDiameter2 = 0;
            theoLength = 0;

            measDiameter1 = 0;
            measDiameter2 = 0;
            measLength = 0;

            inOutType = InOutTypeEnum.OUT;
            lengthAngleType = LengthAngleTypeEnum.Length;
        }

        public override object Clone()
        {
            return new ConstructedCone(this);
        }

        /// <summary>
        /// Returns 0 only for another cone whose base comparison is 0 and whose fields all match,
        /// else -1. It never returns 1, so it cannot sort cones. Each of the six numbers may differ
        /// by at most 1e-05, so lengths 25.0 and 25.000008 still match.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCone)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedCone a = this;
                ConstructedCone b = obj as ConstructedCone;

                if ((a.Type != b.Type) ||
                    (Math.Abs(a.TheoDiameter1 - b.TheoDiameter1) > 1e-05) ||
                    (Math.Abs(a.TheoDiameter2 - b.TheoDiameter2) > 1e-05) ||
                    (Math.Abs(a.TheoLength - b.TheoLength) > 1e-05) ||
                    (Math.Abs(a.MeasDiameter1 - b.MeasDiameter1) > 1e-05) ||
                    (Math.Abs(a.MeasDiameter2 - b.MeasDiameter2) > 1e-05) ||
                    (Math.Abs(a.MeasLength - b.MeasLength) > 1e-05) ||
                    (a.InOutType != b.InOutType) ||
                    (a.LengthAngleType != b.LengthAngleType))
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Unknown command types return false before any field is touched.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.CONST_BFRE_CONE)
                Type = ConstructedConeTypeEnum.CONST_BFRE_CONE;
            else if (cmd.Type == OBTYPE.CONST_BF_CONE)
                Type = ConstructedConeTypeEnum.CONST_BF_CONE;
            else if (cmd.Type == OBTYPE.CONST_PROJ_CONE)
                Type = ConstructedConeTypeEnum.CONST_PROJ_CONE;
            else if (cmd.Type == OBTYPE.CONST_REV_CONE)
                Type = ConstructedConeTypeEnum.CONST_REV_CONE;
            else if (cmd.Type == OBTYPE.CONST_CAST_CONE)
            {
                // Only the cast kind assigns a ConstructedMethod, a new CastMethod; the other four
                // kinds leave the existing one in place.
                Type = ConstructedConeTypeEnum.CONST_CAST_CONE;
                ConstructedMethod = new CastMethod();
            }
            else
                return false;

            // The cone fields below are read only when the base read succeeds. A base failure
            // returns false after Type has been set, and for the cast kind after ConstructedMethod
            // has been set too.
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // The two diameters sit at indexes 1 and 2 of the diameter fields and each length at
            // index 0. An unparsable text leaves its field at 0, because double.TryParse stores 0
            // on failure.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 1), out theoDiameter1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 2), out theoDiameter2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0), out theoLength);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 1), out measDiameter1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 2), out measDiameter2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0), out measLength);

            InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            // The length-or-angle toggle is read at index 1, not 0, and written back at the same
            // index in toPcdmisCommand; its integer value is cast straight to LengthAngleTypeEnum.
            LengthAngleType = (LengthAngleTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.CONE_LENGTH_ANGLE_TYPE, 1);

            return true;
        }

        /// <summary>
        /// Rejects command types outside SupportedCommandTypes without writing, but accepts any
        /// listed cone type even if it differs from Type.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type))
                return false;

            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;

            // Values go out through ToString in the current culture, the same culture
            // double.TryParse uses when they are read back.
            cmdPcdmis.PutText(TheoDiameter1.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 1);
            cmdPcdmis.PutText(TheoDiameter2.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 2);
            cmdPcdmis.PutText(TheoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            cmdPcdmis.PutText(MeasDiameter1.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 1);
            cmdPcdmis.PutText(MeasDiameter2.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 2);
            cmdPcdmis.PutText(MeasLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);

            cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
            cmdPcdmis.SetToggleString((int)LengthAngleType, ENUM_FIELD_TYPES.CONE_LENGTH_ANGLE_TYPE, 1);

            // UserDefinedTheos is turned into the USER_DEFINED or NOT_USER_DEFINED toggle
            // position.
            cmdPcdmis.SetToggleString((UserDefinedTheos ? (int)UserDefinedTheosType.USER_DEFINED : (int)UserDefinedTheosType.NOT_USER_DEFINED), ENUM_FIELD_TYPES.USER_DEFINED_THEOS, 0);

            return true;
        }

        /// <summary>
        /// Adds a command whose type matches Type, fills it through toPcdmisCommand without
        /// checking that call's result, and returns it. With no matching branch it adds nothing and
        /// returns null.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdFeature = null;

            if (Type == ConstructedConeTypeEnum.CONST_BFRE_CONE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_BFRE_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_BF_CONE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_BF_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_PROJ_CONE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_PROJ_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_REV_CONE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_REV_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_CAST_CONE)
                cmdFeature = partProgram.Commands.Add(OBTYPE.CONST_CAST_CONE, true);            

            if (cmdFeature != null)
                toPcdmisCommand(ref cmdFeature);

            return cmdFeature;
        }
    }
}
