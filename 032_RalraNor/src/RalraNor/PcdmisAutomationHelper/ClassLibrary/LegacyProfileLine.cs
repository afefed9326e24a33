/*
 * Represents a line-profile dimension in a PC-DMIS part program and converts it to and from a
 * PCDLRN Command. Four profile settings live in private fields: profile type, form type, best-fit
 * option and work plane. They start as line, form-only, least-squares and Z-plus.
 * fromPcdmisCommand overwrites them from a DIMENSION_PROFILE_LINE command after the base class
 * reads the shared dimension data. toPcdmisCommand writes them as toggle values before the base
 * class writes its part. CreateCommand appends a new command to a part program and fills it
 * through toPcdmisCommand. CompareTo and Clone let the base class handle the shared data and add
 * the four profile fields.
 */
using System;
using System.Collections.Generic;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyProfileLine : LegacyDimension
    {
        #region Constructors
        public LegacyProfileLine()
        {
            this.type = LegacyDimensionProfileTypeEnum.LINE;
            this.formType = LegacyDimensionProfileFormTypeEnum.FormOnly;
            this.bestfitOptions = LegacyDimensionProfileLineBestfitOptionsEnum.LEAST_SQR;
            this.workPlane = LegacyDimensionProfileWorkPlaneEnum.ZPLUS;
        }


        /// <summary>
        /// Defaults are set first so the object still holds line, form-only, least-squares and
        /// Z-plus if fromPcdmisCommand rejects the command or fails; its boolean result is
        /// discarded.
        /// </summary>
        public LegacyProfileLine(Command cmd)
        {
            this.type = LegacyDimensionProfileTypeEnum.LINE;
            this.formType = LegacyDimensionProfileFormTypeEnum.FormOnly;
            this.bestfitOptions = LegacyDimensionProfileLineBestfitOptionsEnum.LEAST_SQR;
            this.workPlane = LegacyDimensionProfileWorkPlaneEnum.ZPLUS;
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The base class copies the shared dimension data, then the four enum fields are copied by
        /// value.
        /// </summary>
        public LegacyProfileLine(LegacyProfileLine profileLineDim)
            : base(profileLineDim)
        {
            this.type = profileLineDim.Type;
            this.formType = profileLineDim.FormType;
            this.bestfitOptions = profileLineDim.BestfitOptions;
            this.workPlane = profileLineDim.WorkPlane;
        }
        #endregion

        #region Properties
        /// <summary>
        /// Read-only; it only ever holds LINE, because every assignment either sets LINE or copies
        /// another line profile's Type.
        /// </summary>
        public LegacyDimensionProfileTypeEnum Type { get { return this.type; } }

        public LegacyDimensionProfileFormTypeEnum FormType
        {
            get { return this.formType; }
            set { this.formType = value; }
        }

        public LegacyDimensionProfileLineBestfitOptionsEnum BestfitOptions
        {
            get { return this.bestfitOptions; }
            set { this.bestfitOptions = value; }
        }

        public LegacyDimensionProfileWorkPlaneEnum WorkPlane
        {
            get { return this.workPlane; }
            set { this.workPlane = value; }
        }

        /// <summary>
        /// A new list is built on each get, so a caller that changes it does not affect later
        /// calls.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.DIMENSION_PROFILE_LINE };
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Commands of any type other than DIMENSION_PROFILE_LINE are rejected before any state
        /// changes. The toggle values are read only if the base read succeeds.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            bool ret = false;

            if (cmd.Type != OBTYPE.DIMENSION_PROFILE_LINE) return false;

            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    this.type = LegacyDimensionProfileTypeEnum.LINE;
                    // Each toggle value is cast straight to an enum, so the enum's numeric values
                    // must line up with the toggle indices the command returns.
                    this.formType = (LegacyDimensionProfileFormTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.PROFILE_FORM_TYPE);
                    this.bestfitOptions = (LegacyDimensionProfileLineBestfitOptionsEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.THEOBF_TYPE);
                    this.workPlane = (LegacyDimensionProfileWorkPlaneEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.WORK_PLANE);
                    ret = true;
                }
            }
            catch (Exception exc) { AbstractLegacyObject.handleExc(exc); ret = false; }

            return ret;
        }

        /// <summary>
        /// Each enum is cast to int and written as a toggle index, then the base class writes the
        /// shared fields, and its result becomes the result here. An exception gives false without
        /// reaching handleExc.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            bool ret = false;

            try
            {
                cmd.SetToggleString((int)this.type, ENUM_FIELD_TYPES.COL132_TYPE);
                cmd.SetToggleString((int)this.formType, ENUM_FIELD_TYPES.PROFILE_FORM_TYPE);
                cmd.SetToggleString((int)this.bestfitOptions, ENUM_FIELD_TYPES.THEOBF_TYPE);
                cmd.SetToggleString((int)this.workPlane, ENUM_FIELD_TYPES.WORK_PLANE);
                ret = base.toPcdmisCommand(ref cmd);
            }
            catch (Exception) { ret = false; }

            return ret;
        }

        /// <summary>
        /// The new command is returned whether or not filling it succeeded; if Add returns null,
        /// null is returned and nothing is written.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command newCmd = partProgram.Commands.Add(OBTYPE.DIMENSION_PROFILE_LINE, true);
            if (newCmd != null)
            {
                this.toPcdmisCommand(ref newCmd);
            }

            return newCmd;
        }

        /// <summary>
        /// Works as an equality test, not an ordering. It returns 0 only when obj is a
        /// LegacyProfileLine whose base data and four profile fields all match. Every other case
        /// gives -1, including null and other types.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyProfileLine)
            {
                LegacyProfileLine otherprofileLineDim = obj as LegacyProfileLine;
                if ((base.CompareTo(obj) != 0) ||
                    (this.type != otherprofileLineDim.Type) ||
                    (this.formType != otherprofileLineDim.FormType) ||
                    (this.bestfitOptions != otherprofileLineDim.BestfitOptions) ||
                    (this.workPlane != otherprofileLineDim.WorkPlane))
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

        public override Object Clone()
        {
            return new LegacyProfileLine(this);
        }
        #endregion

        #region Locals
        /// <summary>
        /// The field initialisers give the same defaults the constructors assign.
        /// </summary>
        private LegacyDimensionProfileTypeEnum type = LegacyDimensionProfileTypeEnum.LINE;
        private LegacyDimensionProfileFormTypeEnum formType = LegacyDimensionProfileFormTypeEnum.FormOnly;
        private LegacyDimensionProfileLineBestfitOptionsEnum bestfitOptions = LegacyDimensionProfileLineBestfitOptionsEnum.LEAST_SQR;
        private LegacyDimensionProfileWorkPlaneEnum workPlane = LegacyDimensionProfileWorkPlaneEnum.ZPLUS;
        #endregion
    }
}
