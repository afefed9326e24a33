/*
 * Mirrors the five PC-DMIS command kinds that produce a cylinder (best fit, best fit
 * recompensated, projected, revolved and cast) as one object, recording which kind it is in Type.
 * FromPcdmisCommand sets Type, and for some kinds the construction method, from the command kind.
 * It then reads the theoretical and measured diameter and length and the inside/outside toggle.
 * CreateCommand goes the other way: it picks the command kind from Type, adds it to the part
 * program, and fills the shared fields through ToPcdmisCommand. The Type-to-kind mapping in the
 * two methods must stay the same for a round trip to keep the kind.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using PCDLRN;
using PcDmisDispatcher.ConstructedMethods;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedCylinder : ConstructedFeature
    {
        ConstructedCylinderTypeEnum type = ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER;
        public ConstructedCylinderTypeEnum Type
        {
            get => type;
            set { type = value; }
        }
        double theoDiameter;
        public double TheoDiameter
        {
            get { return theoDiameter; }
            set { theoDiameter = value; }
        }
        double theoLength;
        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }
        double measDiameter;
        public double MeasDiameter
        {
            get { return measDiameter; }
            set { measDiameter = value; }
        }
        double measLength;
        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }
        InOutTypeEnum inOutType = InOutTypeEnum.OUT;
        public InOutTypeEnum InOutType
        {
            get { return inOutType; }
            set { inOutType = value; }
        }

        /// <summary>
        /// Lists exactly the kinds that FromPcdmisCommand and CreateCommand map to a Type.
        /// ToPcdmisCommand uses it as its acceptance test, and a new list is built on each access.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> {     OBTYPE.OB_CYLFIT,
                                                                                    OBTYPE.OB_CD_CYL_COMMON,
                                                                                    OBTYPE.OB_AUTO_CYL_COMMON,
                                                                                    OBTYPE.OB_N_RND_CYL_COMMON,
                                                                                    OBTYPE.OB_N_RND_CST_COMMON};


        public ConstructedCylinder() { initialize(); }
        /// <summary>
        /// Defaults are set first; an unsupported command leaves them in place, and the false
        /// result is discarded.
        /// </summary>
        public ConstructedCylinder(Command cmd)
        {
            initialize();
            FromPcdmisCommand(cmd);
        }
        /// <summary>
        /// Copies each cylinder field after the base copy, without calling initialize.
        /// </summary>
        public ConstructedCylinder(ConstructedCylinder feature) : base(feature)
        {
            this.Type = feature.Type;
            this.InOutType = feature.InOutType;
            this.MeasDiameter = feature.MeasDiameter;
            this.MeasLength = feature.MeasLength;
            this.TheoDiameter = feature.TheoDiameter;
            this.TheoLength = feature.TheoLength;

        }
        private void initialize()
        {
            theoDiameter = 0;
            theoLength = 0;
            measDiameter = 0;
            measLength = 0;
            this.inOutType = InOutTypeEnum.OUT;
        }
        public override object Clone()
        {
            return new ConstructedCylinder(this);
        }

        /// <summary>
        /// Returns 0 only when the base comparison and all six cylinder fields match, with doubles
        /// compared within epsilon; every other case, including a non-cylinder object, gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCylinder)
            {
                if (base.CompareTo(obj) != 0) { return -1; }
                ConstructedCylinder feature = (ConstructedCylinder)obj;
                if (this.Type != feature.Type ||
                    Math.Abs(this.TheoDiameter - feature.TheoDiameter) > epsilon ||
                    Math.Abs(this.TheoLength - feature.TheoLength) > epsilon ||
                    Math.Abs(this.MeasDiameter - feature.MeasDiameter) > epsilon ||
                    Math.Abs(this.MeasLength - feature.MeasLength) > epsilon ||
                    this.InOutType != feature.InOutType)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }
        /// <summary>
        /// Type and, for three kinds, ConstructedMethod are assigned before the base reads the
        /// command. Any other command type returns false before either of those assignments.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.OB_CYLFIT)
            {
                Type = ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER;
                // OB_CYLFIT and OB_CD_CYL_COMMON both use a best-fit method; only Type tells them
                // apart.
                ConstructedMethod = new CylinderConeSphereBestFitMethod();
            }
            else if (cmd.Type == OBTYPE.OB_CD_CYL_COMMON)
            {
                Type = ConstructedCylinderTypeEnum.CONST_BF_CYLINDER;
                ConstructedMethod = new CylinderConeSphereBestFitMethod();
            }
            else if (cmd.Type == OBTYPE.OB_AUTO_CYL_COMMON)
            {
                // The projected and revolved kinds leave ConstructedMethod as it was.
                Type = ConstructedCylinderTypeEnum.CONST_PROJ_CYLINDER;
            }
            else if (cmd.Type == OBTYPE.OB_N_RND_CYL_COMMON)
            {
                Type = ConstructedCylinderTypeEnum.CONST_REV_CYLINDER;
            }
            else if (cmd.Type == OBTYPE.OB_N_RND_CST_COMMON)
            {
                Type = ConstructedCylinderTypeEnum.CONST_CAST_CYLINDER;
                ConstructedMethod = new CastMethod();
            }
            else { return false; }
            if (!base.FromPcdmisCommand(cmd)) { return false; }
            // Each value falls back to 0 when its text does not parse, because TryParse writes 0
            // on failure.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CIR_TDIA, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out theoDiameter);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CIR_TLEN, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out theoLength);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CIR_MDIA, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out measDiameter);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CIR_MLEN, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out measLength);
            InOutType = (InOutTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FTYPE_OB_CIR_INSIDE, 0);
            return true;
        }
        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            // Any of the five kinds is accepted. Type is not written, because the kind of the
            // command itself carries it.
            if (!SupportedCommandTypes.Contains(cmdPcdmis.Type)) { return false; }
            if (!base.ToPcdmisCommand(ref cmdPcdmis)) { return false; }
            cmdPcdmis.PutText(this.TheoDiameter.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CIR_TDIA, 0);
            cmdPcdmis.PutText(this.TheoLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CIR_TLEN, 0);
            cmdPcdmis.PutText(this.MeasDiameter.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CIR_MDIA, 0);
            cmdPcdmis.PutText(this.MeasLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CIR_MLEN, 0);
            cmdPcdmis.SetToggleString((int)this.InOutType, ENUM_FIELD_TYPES.FTYPE_OB_CIR_INSIDE, 0);
            // Sets this toggle to 2 when UserDefinedTheos is true and to 1 otherwise, as the curve
            // writer does.
            cmdPcdmis.SetToggleString(this.UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FTYPE_OB_EXT_NOMINALS, 0);
            return true;
        }
        public override Command CreateCommand(PartProgram partProgram)
        {
            // Returns null without touching the part program when the feature is disabled and
            // AddOnlyIfEnabled is set.
            if (this.Disabled && this.AddOnlyIfEnabled) { return null; }
            this.PartProgram = partProgram;
            Command cmd = null;
            // Maps Type to the command kind, the reverse of FromPcdmisCommand: for example,
            // CONST_CAST_CYLINDER adds OB_N_RND_CST_COMMON.
            if (this.Type == ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER)
            {
                cmd = partProgram.Commands.Add(OBTYPE.OB_CYLFIT, true);
            }
            else if (this.Type == ConstructedCylinderTypeEnum.CONST_BF_CYLINDER)
            {
                cmd = partProgram.Commands.Add(OBTYPE.OB_CD_CYL_COMMON, true);
            }
            else if (this.Type == ConstructedCylinderTypeEnum.CONST_PROJ_CYLINDER)
            {
                cmd = partProgram.Commands.Add(OBTYPE.OB_AUTO_CYL_COMMON, true);
            }
            else if (this.Type == ConstructedCylinderTypeEnum.CONST_REV_CYLINDER)
            {
                cmd = partProgram.Commands.Add(OBTYPE.OB_N_RND_CYL_COMMON, true);
            }
            else if (this.Type == ConstructedCylinderTypeEnum.CONST_CAST_CYLINDER)
            {
                cmd = partProgram.Commands.Add(OBTYPE.OB_N_RND_CST_COMMON, true);
            }
            // cmd stays null when Type matches none of the five branches, and then null is
            // returned with nothing added.
            if(cmd!=null)
            this.ToPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Stores the id map for use during filling, then defers to the single-argument overload,
        /// so the disabled check still applies.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
