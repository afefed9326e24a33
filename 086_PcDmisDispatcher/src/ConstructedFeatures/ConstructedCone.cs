/*
 * Models a constructed cone and maps it to and from a PCDLRN command. It follows the same flow as
 * the circle type, but carries two theoretical and two measured diameters, a theoretical and a
 * measured length, the in/out side and a length/angle choice. FromPcdmisCommand sets Type from the
 * OBTYPE, lets the base class read its part, then parses the cone fields. CreateCommand adds a
 * command for Type and fills it through ToPcdmisCommand. Only the cast cone attaches a
 * construction method object.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedCone : ConstructedFeature
    {
        #region Properties

        /// <summary>
        /// Defaults to CONST_BFRE_CONE, so calling CreateCommand on a newly built object adds an
        /// OB_CONST_BFRE_CONE command.
        /// </summary>
        private ConstructedConeTypeEnum type = PcDmisDispatcher.Enum.ConstructedConeTypeEnum.CONST_BFRE_CONE;
        public ConstructedConeTypeEnum Type
        {
            get { return type; }
            set { type = value; }
        }

        /// <summary>
        /// This and TheoDiameter2 use FT_COMMAND_REF_DATA at indices 1 and 2; index 0 is not used
        /// by this class.
        /// </summary>
        private double theoDiameter1;
        public double TheoDiameter1
        {
            get { return theoDiameter1; }
            set { theoDiameter1 = value; }
        }

        private double theoDiameter2;
        public double TheoDiameter2
        {
            get { return theoDiameter2; }
            set { theoDiameter2 = value; }
        }

        /// <summary>
        /// Read from and written to THEO_LENGTH at index 0.
        /// </summary>
        private double theoLength;
        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }

        /// <summary>
        /// This and MeasDiameter2 use FT_FEATURE_MEAS_DATA at indices 1 and 2, mirroring the
        /// theoretical diameters.
        /// </summary>
        private double measDiameter1;
        public double MeasDiameter1
        {
            get { return measDiameter1; }
            set { measDiameter1 = value; }
        }

        private double measDiameter2;
        public double MeasDiameter2
        {
            get { return measDiameter2; }
            set { measDiameter2 = value; }
        }

        /// <summary>
        /// Read from and written to MEAS_LENGTH at index 0.
        /// </summary>
        private double measLength;
        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }

        /// <summary>
        /// Stored as the raw integer of the FT_TOLERANCE_INOUT_SIDE toggle in both directions.
        /// </summary>
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        public InOutTypeEnum InOutType
        {
            get { return inOutType; }
            set { inOutType = value; }
        }

        /// <summary>
        /// Stored as the raw integer of the FT_SYNC_POINT_1 toggle at index 1, so the enum values
        /// must match that toggle.
        /// </summary>
        private LengthAngleTypeEnum lengthAngleType = LengthAngleTypeEnum.Length;
        public LengthAngleTypeEnum LengthAngleType
        {
            get { return lengthAngleType; }
            set { lengthAngleType = value; }
        }

        /// <summary>
        /// A new list of five OBTYPE values is built on every get; ToPcdmisCommand rejects any
        /// command type outside it.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> {
                    OBTYPE.OB_CONST_BFRE_CONE,
                    OBTYPE.OB_CONST_BF_CONE,
                    OBTYPE.OB_CONST_PROJ_CONE,
                    OBTYPE.OB_CONST_REV_CONE,
                    OBTYPE.OB_CONST_CAST_CONE
                };
            }
        }
        #endregion

        #region Init

        public ConstructedCone()
        {
            initialize();
        }
        public ConstructedCone(PCDLRN.Command cmd)
        {
            // Defaults are set before parsing. The bool result is ignored, so an unsupported
            // command leaves zeros, OUT, Length and the default Type.
            initialize();
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Base state is copied through base(feature), then all nine cone fields. initialize is not
        /// needed because every field is overwritten.
        /// </summary>
        public ConstructedCone(ConstructedCone feature) : base(feature)
        {
            this.Type = feature.Type;
            this.InOutType = feature.InOutType;
            this.LengthAngleType = feature.LengthAngleType;
            this.MeasDiameter1 = feature.MeasDiameter1;
            this.MeasDiameter2 = feature.MeasDiameter2;
            this.MeasLength = feature.MeasLength;
            this.TheoDiameter1 = feature.TheoDiameter1;
            this.TheoDiameter2 = feature.TheoDiameter2;
            this.TheoLength = feature.TheoLength;
        }

        /// <summary>
        /// Resets the numbers and toggles to the same values as the field initializers; Type is
        /// left untouched.
        /// </summary>
        private void initialize()
        {
            theoDiameter1 = 0.0;
            theoDiameter2 = 0.0;
            theoLength = 0.0;
            measDiameter1 = 0.0;
            measDiameter2 = 0.0;
            measLength = 0.0;
            inOutType = InOutTypeEnum.OUT;
            lengthAngleType = LengthAngleTypeEnum.Length;
        }

        public override object Clone()
        {
            return new ConstructedCone(this);
        }

        /// <summary>
        /// Works as an equality test. It returns 0 only for a ConstructedCone whose base comparison
        /// is 0, whose Type, InOutType and LengthAngleType match, and whose six doubles each differ
        /// by no more than epsilon. Every other case returns -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCone)
            {
                if (base.CompareTo(obj) != 0) return -1;

                ConstructedCone b = obj as ConstructedCone;

                if (Type != b.Type) return -1;;
                if (Math.Abs(TheoDiameter1 - b.TheoDiameter1) > epsilon) return -1;
                if (Math.Abs(TheoDiameter2 - b.TheoDiameter2) > epsilon) return -1;
                if (Math.Abs(TheoLength - b.TheoLength) > epsilon) return -1;
                if (Math.Abs(MeasDiameter1 - b.MeasDiameter1) > epsilon) return -1;
                if (Math.Abs(MeasDiameter2 - b.MeasDiameter2) > epsilon) return -1;
                if (Math.Abs(MeasLength - b.MeasLength) > epsilon) return -1;
                if (InOutType != b.InOutType) return -1; ;
                if (LengthAngleType != b.LengthAngleType) return -1;

                return 0;
            }
            return -1;
        }
        #endregion

        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // An unsupported type returns false before base parsing. Only CONST_CAST_CONE assigns
            // a ConstructedMethod; the other types keep whatever was set before.
            if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_BFRE_CONE)
                Type = ConstructedConeTypeEnum.CONST_BFRE_CONE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_BF_CONE)
                Type = ConstructedConeTypeEnum.CONST_BF_CONE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_PROJ_CONE)
                Type = ConstructedConeTypeEnum.CONST_PROJ_CONE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_REV_CONE)
                Type = ConstructedConeTypeEnum.CONST_REV_CONE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_CAST_CONE)
            {
                Type = ConstructedConeTypeEnum.CONST_CAST_CONE;
                ConstructedMethod = new ConstructedMethods.CastMethod();
            }
            else return false;

            if (!base.FromPcdmisCommand(cmd))
                return false;

            // The TryParse results are ignored, and each out field is always assigned, so missing
            // or unparsable text becomes 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FT_COMMAND_REF_DATA, 1), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out theoDiameter1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FT_COMMAND_REF_DATA, 2), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out theoDiameter2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out theoLength);

            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FT_FEATURE_MEAS_DATA, 1), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out measDiameter1);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FT_FEATURE_MEAS_DATA, 2), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out measDiameter2);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out measLength);

            InOutType = (InOutTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.FT_TOLERANCE_INOUT_SIDE, 0);

            // The toggle value is cast without a range check.
            LengthAngleType = (LengthAngleTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.FT_SYNC_POINT_1, 1);
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // Accepts any supported cone OBTYPE, even one that differs from the current Type.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type)) return false;

            if (!base.ToPcdmisCommand(ref cmdPcdmis))
                return false;

            cmdPcdmis.PutText(TheoDiameter1.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FT_COMMAND_REF_DATA, 1);
            cmdPcdmis.PutText(TheoDiameter2.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FT_COMMAND_REF_DATA, 2);
            cmdPcdmis.PutText(TheoLength.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.THEO_LENGTH, 0);

            cmdPcdmis.PutText(MeasDiameter1.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FT_FEATURE_MEAS_DATA, 1);
	        cmdPcdmis.PutText(MeasDiameter2.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FT_FEATURE_MEAS_DATA, 2);
            cmdPcdmis.PutText(MeasLength.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);

            cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.FT_TOLERANCE_INOUT_SIDE, 0);

            cmdPcdmis.SetToggleString((int)LengthAngleType, ENUM_FIELD_TYPES.FT_SYNC_POINT_1, 1);

            // FT_USER_SET_THEOS gets 2 when UserDefinedTheos is true and 1 otherwise.
            cmdPcdmis.SetToggleString(UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FT_USER_SET_THEOS, 0);

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Returns null without adding anything when the feature is disabled and
            // AddOnlyIfEnabled is set.
            if (Disabled && AddOnlyIfEnabled) return null;

            PartProgram = partProgram;

            PCDLRN.Command cmdPcdmis = null;
            if (Type == ConstructedConeTypeEnum.CONST_BFRE_CONE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.OB_CONST_BFRE_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_BF_CONE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.OB_CONST_BF_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_PROJ_CONE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.OB_CONST_PROJ_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_REV_CONE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.OB_CONST_REV_CONE, true);
            else if (Type == ConstructedConeTypeEnum.CONST_CAST_CONE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.OB_CONST_CAST_CONE, true);

            // With no matching Type the result stays null. The bool from ToPcdmisCommand is
            // ignored, so the added command is returned even if filling it failed.
            if (cmdPcdmis != null)
                ToPcdmisCommand(ref cmdPcdmis);

            return cmdPcdmis;
        }

        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            // The map is assigned before delegating, so it stays set even when the delegated call
            // returns null.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
