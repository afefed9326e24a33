/*
 * Represents a surface-profile dimension and converts it to and from a PC-DMIS DIMENSION_PROFILE
 * command. Profile type, form type and best-fit option are held in private fields with surface,
 * form-only and least-squares defaults. Reading lets the base class go first, then takes the
 * toggles plus the ID and Feat1 text fields. Writing sets those values before handing the shared
 * fields to the base class. CreateCommand, CompareTo and Clone follow the same pattern as the line
 * profile: the base class handles shared data, and this class adds its three enum fields.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyProfileSurface : LegacyDimension
    {
        #region Constructors
        public LegacyProfileSurface()
        {
            this.type = LegacyDimensionProfileTypeEnum.SURFACE;
            this.formType = LegacyDimensionProfileFormTypeEnum.FormOnly;
            this.bestfitOptions = LegacyDimensionProfileSurfaceBestfitOptionsEnum.LEAST_SQR;
        }


        /// <summary>
        /// Defaults are set before reading so a rejected or failed command leaves surface,
        /// form-only and least-squares in place; the read result is discarded.
        /// </summary>
        public LegacyProfileSurface(Command cmd)
        {
            this.type = LegacyDimensionProfileTypeEnum.SURFACE;
            this.formType = LegacyDimensionProfileFormTypeEnum.FormOnly;
            this.bestfitOptions = LegacyDimensionProfileSurfaceBestfitOptionsEnum.LEAST_SQR;
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The base class copies the shared data; the three enum fields are copied by value.
        /// </summary>
        public LegacyProfileSurface(LegacyProfileSurface profileSurfaceDim)
            : base(profileSurfaceDim)
        {
            this.type = profileSurfaceDim.Type;
            this.formType = profileSurfaceDim.FormType;
            this.bestfitOptions = profileSurfaceDim.BestfitOptions;
        }
        #endregion

        #region Properties
        /// <summary>
        /// Read-only, and only ever SURFACE, since every assignment sets SURFACE or copies another
        /// surface profile's Type.
        /// </summary>
        public LegacyDimensionProfileTypeEnum Type { get { return this.type; } }

        public LegacyDimensionProfileFormTypeEnum FormType
        {
            get { return this.formType; }
            set { this.formType = value; }
        }

        public LegacyDimensionProfileSurfaceBestfitOptionsEnum BestfitOptions
        {
            get { return this.bestfitOptions; }
            set { this.bestfitOptions = value; }
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.DIMENSION_PROFILE };
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Only DIMENSION_PROFILE commands are accepted.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            bool ret = false;

            if (cmd.Type != OBTYPE.DIMENSION_PROFILE) return false;

            try
            {
                // The toggles are read only after the base read succeeds. The toggle integers are
                // cast directly to the enums, so enum values must match the command's toggle
                // indices.
                if (base.fromPcdmisCommand(cmd))
                {
                    this.type = LegacyDimensionProfileTypeEnum.SURFACE;
                    this.formType = (LegacyDimensionProfileFormTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.PROFILE_FORM_TYPE);
                    this.bestfitOptions = (LegacyDimensionProfileSurfaceBestfitOptionsEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.THEOBF_TYPE);
                    // ID and Feat1 are assigned after the base read, so the values from the ID and
                    // REF_ID text fields are the ones the object keeps.
                    this.ID = cmd.GetText(ENUM_FIELD_TYPES.ID);
                    this.Feat1 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID);
                    ret = true;
                }
            }
            catch (Exception exc) { AbstractLegacyObject.handleExc(exc); ret = false; }

            return ret;
        }

        /// <summary>
        /// The toggles and the ID and REF_ID texts are written first and the base write runs last;
        /// its result is returned. Any exception gives false.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            bool ret = false;

            try
            {
                cmd.SetToggleString((int)this.type, ENUM_FIELD_TYPES.COL132_TYPE);
                cmd.SetToggleString((int)this.formType, ENUM_FIELD_TYPES.PROFILE_FORM_TYPE);
                cmd.SetToggleString((int)this.bestfitOptions, ENUM_FIELD_TYPES.THEOBF_TYPE);
                cmd.PutText(this.ID, ENUM_FIELD_TYPES.ID);
                cmd.PutText(this.Feat1, ENUM_FIELD_TYPES.REF_ID);
                ret = base.toPcdmisCommand(ref cmd);
            }
            catch (Exception) { ret = false; }

            return ret;
        }

        /// <summary>
        /// Adds a DIMENSION_PROFILE command and fills it; the command is returned even if filling
        /// fails, and null from Add is returned unchanged.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCmd = partProgram.Commands.Add(OBTYPE.DIMENSION_PROFILE, true);
            if (newCmd != null)
            {
                this.toPcdmisCommand(ref newCmd);
            }

            return newCmd;
        }

        /// <summary>
        /// Equality test only: it returns 0 when obj is a LegacyProfileSurface and both the base
        /// comparison and the three enum fields agree, and -1 otherwise.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyProfileSurface)
            {
                LegacyProfileSurface otherprofileSurfaceDim = obj as LegacyProfileSurface;
                if ((base.CompareTo(obj) != 0) ||
                    (this.type != otherprofileSurfaceDim.Type) ||
                    (this.formType != otherprofileSurfaceDim.FormType) ||
                    (this.bestfitOptions != otherprofileSurfaceDim.BestfitOptions))
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

        public override Object Clone()
        {
            return new LegacyProfileSurface(this);
        }
        #endregion

        #region Locals
        private LegacyDimensionProfileTypeEnum type = LegacyDimensionProfileTypeEnum.SURFACE;
        private LegacyDimensionProfileFormTypeEnum formType = LegacyDimensionProfileFormTypeEnum.FormOnly;
        private LegacyDimensionProfileSurfaceBestfitOptionsEnum bestfitOptions = LegacyDimensionProfileSurfaceBestfitOptionsEnum.LEAST_SQR;
        #endregion
    }
}
