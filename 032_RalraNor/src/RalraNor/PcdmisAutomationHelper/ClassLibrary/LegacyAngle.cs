/*
 * Represents a 2D or 3D angle dimension and maps it to and from PC-DMIS commands.
 * fromPcdmisCommand lets the base class read the shared dimension fields, then reads the 2D/3D
 * toggle, the to/from setting and the supplemental-angle flag. toPcdmisCommand writes every field
 * itself, inherited units, analysis, output, features, tolerances and min/max included, without
 * calling the base writer. CreateCommand adds a command whose type matches DimensionalType and
 * fills it. CompareTo and Clone build on the base class comparison and copy constructor.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyAngle : LegacyDimension
    {
        private LegacySizeDimensionalTypeEnum dimensionalType = LegacySizeDimensionalTypeEnum.TwoDimensional;
        private LegacySizeDimensionRelationshipEnum relationship = LegacySizeDimensionRelationshipEnum.ToFeature;
        /// <summary>
        /// Has no initialiser; each constructor sets it, to TO unless it is copied or read.
        /// </summary>
        private LegacySizeDimensionToOrFromEnum toOrFrom;
        private bool supplementalAngle = false;

        public LegacySizeDimensionalTypeEnum DimensionalType
        {
            get => dimensionalType;
            set => dimensionalType = value;
        }

        public LegacySizeDimensionRelationshipEnum Relationship
        {
            get => relationship;
            set => relationship = value;
        }

        public LegacySizeDimensionToOrFromEnum ToOrFrom
        {
            get => toOrFrom;
            set => toOrFrom = value;
        }

        public bool SupplementalAngle
        {
            get => supplementalAngle;
            set => supplementalAngle = value;
        }

        /// <summary>
        /// A new list is built on each access.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<OBTYPE> {
            OBTYPE.DIMENSION_3D_ANGLE, OBTYPE.DIMENSION_2D_ANGLE
        };            

        public LegacyAngle() : base()
        {
            this.dimensionalType = LegacySizeDimensionalTypeEnum.TwoDimensional;
            this.relationship = LegacySizeDimensionRelationshipEnum.ToFeature;
            this.toOrFrom = LegacySizeDimensionToOrFromEnum.TO;
        }

        /// <summary>
        /// The base copy constructor copies the inherited fields first, then the four angle
        /// settings are copied here.
        /// </summary>
        public LegacyAngle(LegacyAngle angleDim) : base(angleDim)
        {
            this.dimensionalType = angleDim.DimensionalType;
            this.relationship = angleDim.Relationship;
            this.toOrFrom = angleDim.ToOrFrom;
            this.supplementalAngle = angleDim.SupplementalAngle;
        }

        
        /// <summary>
        /// Sets the same defaults as the parameterless constructor, then reads the command. The
        /// read result is dropped, so a failed read leaves these defaults in the angle fields.
        /// </summary>
        public LegacyAngle(PCDLRN.Command cmd) : base() 
        {
            this.dimensionalType = LegacySizeDimensionalTypeEnum.TwoDimensional;
            this.relationship = LegacySizeDimensionRelationshipEnum.ToFeature;
            this.toOrFrom = LegacySizeDimensionToOrFromEnum.TO;

            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// When the base read fails it returns false and leaves the angle fields untouched. With no
        /// try block, a FormatException from Convert.ToInt32 on non-numeric text reaches the
        /// caller.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (base.fromPcdmisCommand(cmd))
            {
                // The toggle value is cast straight to the enum, so the enum's numbers must match
                // the toggle values the command returns.
                this.dimensionalType = (LegacySizeDimensionalTypeEnum) cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE);
                string toFrom = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TOFROM_ANGLE);
                // The to/from text is parsed as an integer and cast to the enum, e.g. "1" becomes
                // the member with value 1.
                this.toOrFrom = (LegacySizeDimensionToOrFromEnum)Convert.ToInt32(toFrom);

                string supplementalAngle = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SUPPLEMENTAL_ANGLE);
                // Any non-zero number, -1 or 1, reads as true. Zero gives false.
                this.supplementalAngle = (Convert.ToInt32(supplementalAngle) != 0) ? true : false;

                return true;
            }
            else
                return false;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                cmd.PutText(this.ID, ENUM_FIELD_TYPES.ID);
                // Toggles use 2 for the chosen option and 1 otherwise: MM units give 2 and any
                // other unit 1, and graphical or textual analysis gives 2 when enabled.
                cmd.SetToggleString((Units == UnitTypeEnum.MM) ? 2 : 1, ENUM_FIELD_TYPES.UNIT_TYPE);
                cmd.SetToggleString(Analysis.Graphical ? 2 : 1, ENUM_FIELD_TYPES.GRAPH_ANALYSIS);
                cmd.SetToggleString(Analysis.Textual ? 2 : 1, ENUM_FIELD_TYPES.TEXT_ANALYSIS);
                cmd.PutText(Analysis.Multiplier.ToString(), ENUM_FIELD_TYPES.ARROW_MULTIPLIER);
                cmd.SetToggleString((int)OutputType, ENUM_FIELD_TYPES.OUTPUT_TYPE);

                PCDLRN.DimensionCmd dimensionCmd = (PCDLRN.DimensionCmd)cmd.DimensionCommand;
                cmd.SetToggleString((int)dimensionalType, ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE);
                cmd.PutText(((int)toOrFrom).ToString(), ENUM_FIELD_TYPES.TOFROM_ANGLE);
                // The flag is written as 1 or 0, and the reader treats any non-zero value as
                // true.
                cmd.PutText((this.supplementalAngle == true) ? 1.ToString() : 0.ToString(), ENUM_FIELD_TYPES.SUPPLEMENTAL_ANGLE);
                // Feat1 and Feat2 are set through the DimensionCmd fetched again after the toggle
                // and text writes.
                dimensionCmd = (PCDLRN.DimensionCmd)cmd.DimensionCommand;
                dimensionCmd.Feat1 = Feat1;
                dimensionCmd.Feat2 = Feat2;

                // An exception in these last writes returns false, with the earlier fields already
                // set.
                cmd.PutText(Tolerances.Nominal.ToString(), ENUM_FIELD_TYPES.NOMINAL);
                cmd.PutText(Tolerances.Plus.ToString(), ENUM_FIELD_TYPES.F_PLUS_TOL);
                cmd.PutText(Tolerances.Minus.ToString(), ENUM_FIELD_TYPES.F_MINUS_TOL);
                cmd.PutText(Tolerances.Axes, ENUM_FIELD_TYPES.AXIS);

                cmd.PutText(Min.ToString(), ENUM_FIELD_TYPES.DIM_MIN);
                cmd.PutText(Max.ToString(), ENUM_FIELD_TYPES.DIM_MAX);

                return true;
            }
            catch (Exception ex)
            {
                return false;
            }

        }

        /// <summary>
        /// Adds DIMENSION_3D_ANGLE when DimensionalType is ThreeDimensional and DIMENSION_2D_ANGLE
        /// for any other value, then fills it. The fill result is not checked, so the command is
        /// returned either way; a null from Add is returned as is.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command rturnVal = partProgram.Commands.Add((this.dimensionalType == LegacySizeDimensionalTypeEnum.ThreeDimensional) ? OBTYPE.DIMENSION_3D_ANGLE : OBTYPE.DIMENSION_2D_ANGLE, true);
            if (rturnVal != null)
            {
                toPcdmisCommand(ref rturnVal);
            }

           return rturnVal;
        }

        /// <summary>
        /// Returns 0 only when the base comparison gives 0 and DimensionalType, SupplementalAngle
        /// and ToOrFrom all match; Relationship is not compared. Any mismatch, or an argument that
        /// is not a LegacyAngle, gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyAngle)
            {
                LegacyAngle angle = obj as LegacyAngle;
                if ((base.CompareTo(obj) != 0) ||
                     (this.dimensionalType != angle.DimensionalType) ||
                     (this.supplementalAngle != angle.SupplementalAngle) ||
                     (this.toOrFrom != angle.ToOrFrom))

                    return -1;
                else
                    return 0;
            }
            else
                return -1;
        }

        public override object Clone()
        {
            return new LegacyAngle(this);
        }
    }
}
