/*
 * Models a constructed circle and maps it to and from a PCDLRN command. FromPcdmisCommand turns
 * the command's OBTYPE into Type and, for some types, attaches a construction method object. It
 * then lets the base class read its part before parsing the diameters and the in/out toggle.
 * CreateCommand adds a command of the OBTYPE matching Type to a part program and fills it through
 * ToPcdmisCommand, which writes the same fields back. The copy constructor, Clone and CompareTo
 * cover Type, both diameters and InOutType on top of the base state.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedCircle : ConstructedFeature
    {
        #region Properties

        /// <summary>
        /// Defaults to CONST_BFRE_CIRCLE, so calling CreateCommand on a newly built object adds an
        /// OB_CONST_BFRE_CIRCLE command.
        /// </summary>
        private ConstructedCircleTypeEnum type = PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE;
        public ConstructedCircleTypeEnum Type
        {
            get { return type; }
            set { type = value; }
        }
       
        /// <summary>
        /// Read from and written to FT_COMMAND_REF_DATA at index 0 as invariant-culture text.
        /// </summary>
        private double theoDiameter;
        public double TheoDiameter
        {
            get { return theoDiameter; }
            set { theoDiameter = value; }
        }

        /// <summary>
        /// Read from and written to FT_FEATURE_MEAS_DATA at index 0 as invariant-culture text.
        /// </summary>
        private double measDiameter;
        public double MeasDiameter
        {
            get { return measDiameter; }
            set { measDiameter = value; }
        }

        /// <summary>
        /// Stored as the raw integer of the FT_TOLERANCE_INOUT_SIDE toggle in both directions, so
        /// the enum's numbering must match the toggle values.
        /// </summary>
        private InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        public InOutTypeEnum InOutType
        {
            get { return inOutType; }
            set { inOutType = value; }
        }

        /// <summary>
        /// A new list is built on every get. It holds the thirteen OBTYPE values that
        /// FromPcdmisCommand and CreateCommand map, and ToPcdmisCommand uses it to reject commands
        /// of any other type.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> {
                    OBTYPE.OB_CONST_BFRE_CIRCLE,
                    OBTYPE.OB_CONST_BF_CIRCLE,
                    OBTYPE.OB_CONST_PROJ_CIRCLE,
                    OBTYPE.OB_CONST_REV_CIRCLE,
                    OBTYPE.OB_CONST_CONE_CIRCLE,
                    OBTYPE.OB_CONST_CAST_CIRCLE,
                    OBTYPE.OB_CONST_INT_CIRCLE,
                    OBTYPE.OB_CONST_TANLINES_CIRCLE,
                    OBTYPE.OB_CONST_TANCIRCLES_CIRCLE,
                    OBTYPE.OB_CONST_SCAN_SEG_ARC,
                    OBTYPE.OB_CONST_MIN_CIRCLE_SCAN,
                    OBTYPE.OB_CONST_SPHERE_CIRCLE,
                    OBTYPE.OB_CONST_CYLINDER_CIRCLE,
                };
            }
        }
        #endregion

        #region Init
        public ConstructedCircle()
        {
            theoDiameter = 0.0;
            measDiameter = 0.0;
            inOutType = InOutTypeEnum.OUT;
        }
        /// <summary>
        /// Fields are reset before parsing. If the command type is unsupported, FromPcdmisCommand
        /// returns false and the result is ignored here, so the object keeps zero diameters, OUT
        /// and the default Type.
        /// </summary>
        public ConstructedCircle(PCDLRN.Command cmd)
        {
            theoDiameter = 0.0;
            measDiameter = 0.0;
            inOutType = InOutTypeEnum.OUT;
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Base state is copied through base(feature) first; only the four circle fields are copied
        /// here.
        /// </summary>
        public ConstructedCircle(ConstructedCircle feature) : base(feature)
        {
            this.Type = feature.Type;
            this.InOutType = feature.InOutType;
            this.MeasDiameter = feature.MeasDiameter;
            this.TheoDiameter = feature.TheoDiameter;
        }

        public override object Clone()
        {
            return new ConstructedCircle(this);
        }

        /// <summary>
        /// Works as an equality test, not an ordering. It returns 0 only when obj is a
        /// ConstructedCircle, the base comparison is 0, Type and InOutType match, and each diameter
        /// differs by no more than epsilon. Every other case returns -1. For example, diameters
        /// 10.0 and 10.0 + epsilon/2 count as equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCircle)
            {
                if (base.CompareTo(obj) != 0) return -1;

                ConstructedCircle b = obj as ConstructedCircle;

                if (Type != b.Type) return -1;;
                if (Math.Abs(TheoDiameter - b.TheoDiameter) > epsilon) return -1;
                if (Math.Abs(MeasDiameter - b.MeasDiameter) > epsilon) return -1;
                if (InOutType != b.InOutType) return -1; ;

                return 0;
            }
            return -1;
        }
       #endregion

        /// <summary>
        /// Only BFRE, BF, CONE, SCAN_SEG_ARC, MIN_CIRCLE_SCAN, SPHERE and CYLINDER assign a new
        /// ConstructedMethod; the other circle types leave it as it was. An unsupported type
        /// returns false before any base or field parsing.
        /// </summary>
        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_BFRE_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE ;
                ConstructedMethod = new ConstructedMethods.CircleBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_BF_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_BF_CIRCLE;
                ConstructedMethod = new ConstructedMethods.CircleBestFitMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_PROJ_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_PROJ_CIRCLE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_REV_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_REV_CIRCLE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_CONE_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_CONE_CIRCLE;
                ConstructedMethod = new ConstructedMethods.CircleConeMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_CAST_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_CAST_CIRCLE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_INT_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_INT_CIRCLE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_TANLINES_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_TANLINES_CIRCLE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_TANCIRCLES_CIRCLE)
                Type = ConstructedCircleTypeEnum.CONST_TANCIRCLES_CIRCLE;
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_SCAN_SEG_ARC)
            {
                Type = ConstructedCircleTypeEnum.CONST_SCAN_SEG_ARC;
                ConstructedMethod = new ConstructedMethods.ScanSegmentMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_MIN_CIRCLE_SCAN)
            {
                Type = ConstructedCircleTypeEnum.CONST_MIN_CIRCLE_SCAN;
                ConstructedMethod = new ConstructedMethods.CircleScanMinimumMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_SPHERE_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_SPHERE_CIRCLE;
                ConstructedMethod = new ConstructedMethods.CircleSphereMethod();
            }
            else if (cmd.Type == PCDLRN.OBTYPE.OB_CONST_CYLINDER_CIRCLE)
            {
                Type = ConstructedCircleTypeEnum.CONST_CYLINDER_CIRCLE;
                ConstructedMethod = new ConstructedMethods.CircleCylinderMethod();
            }
            else return false;

            // Base parsing runs after Type and ConstructedMethod are set. If it fails, the
            // diameters and the in/out value are left unread.
            if (!base.FromPcdmisCommand(cmd))
                return false;

            // The TryParse results are ignored, and the out parameter is always assigned. Text
            // "12.5" gives 12.5, while empty or unparsable text gives 0.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FT_COMMAND_REF_DATA, 0), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out theoDiameter);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FT_FEATURE_MEAS_DATA, 0), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out measDiameter);

            // The raw toggle value is cast without a range check.
            InOutType = (InOutTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.FT_TOLERANCE_INOUT_SIDE, 0);
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // Accepts any supported circle OBTYPE, even one that differs from the current Type.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type)) return false;

            if (!base.ToPcdmisCommand(ref cmdPcdmis))
                return false;

	        cmdPcdmis.PutText(TheoDiameter.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FT_COMMAND_REF_DATA, 0);
	        cmdPcdmis.PutText(MeasDiameter.ToString(System.Globalization.CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FT_FEATURE_MEAS_DATA, 0);

            cmdPcdmis.SetToggleString((int)InOutType, ENUM_FIELD_TYPES.FT_TOLERANCE_INOUT_SIDE, 0);

            // FT_USER_SET_THEOS gets 2 when UserDefinedTheos is true and 1 otherwise.
            cmdPcdmis.SetToggleString(UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FT_USER_SET_THEOS, 0);

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // Returns null without touching the part program when the feature is disabled and
            // AddOnlyIfEnabled is set.
            if (Disabled && AddOnlyIfEnabled) return null;

            // Stored before the command is added, so it is set even if no command is created.
            PartProgram = partProgram;

            PCDLRN.Command cmdPcdmis = null;
            if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_BFRE_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_BF_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_BF_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_PROJ_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_PROJ_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_REV_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_REV_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_CONE_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_CONE_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_CAST_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_CAST_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_INT_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_INT_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_TANLINES_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_TANLINES_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_TANCIRCLES_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_TANCIRCLES_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_SCAN_SEG_ARC)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_SCAN_SEG_ARC, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_MIN_CIRCLE_SCAN)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_MIN_CIRCLE_SCAN, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_SPHERE_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_SPHERE_CIRCLE, true);
            else if (Type == PcDmisDispatcher.Enum.ConstructedCircleTypeEnum.CONST_CYLINDER_CIRCLE)
                cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.OB_CONST_CYLINDER_CIRCLE, true);

            // If Type matched none of the branches, nothing is added and null is returned. The
            // result of ToPcdmisCommand is ignored, so the added command is returned even if
            // filling it failed.
            if (cmdPcdmis != null)
                ToPcdmisCommand(ref cmdPcdmis);
 
            return cmdPcdmis;
        }

        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            // The map is stored even when the delegated call returns null for a disabled feature.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
