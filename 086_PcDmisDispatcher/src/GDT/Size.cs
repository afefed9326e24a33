/*
 * Describes a size dimension and adds it to a PCDLRN part program as a dimension command filled
 * from its properties. CreateCommand uses the linear dimension object type for LocalSize and the
 * general dimension type otherwise. It then calls ToPcdmisCommand and removes the command if that
 * reports failure. ToPcdmisCommand lets the base Element write first, then writes the id,
 * referenced feature name, output and unit toggles, nominal, tolerances, mode and modifiers.
 * FromPcdmisCommand returns true without reading anything, and CompareTo and Clone throw
 * NotSupportedException.
 */
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher.GDT
{
    public class Size : Element
    {
        private string id = string.Empty;
        private string uid = string.Empty;
        private UnitTypeEnum units;

        private GeometricSizeTypeEnum standardType;
        private string refFeatureId = string.Empty;

        /// <summary>
        /// Nominal and tolerances are written as plain numbers in invariant culture; no conversion
        /// is applied for Units.
        /// </summary>
        private double nominalSize;
        private double upperTolerance;
        private double lowerTolerance;

        public override string ID
        {
            get { return id; }
            set { id = value; }
        }
        public override string UID
        {
            get { return uid; }
            set { uid = value; }
        }

        public UnitTypeEnum Units
        {
            get { return units; }
            set { units = value; }
        }
        public GeometricSizeTypeEnum StandardType
        {
            get { return standardType; }
            set { standardType = value; }
        }
        public string RefFeatureId
        {
            get { return refFeatureId; }
            set { refFeatureId = value; }
        }
        public double NominalSize
        {
            get { return nominalSize; }
            set { nominalSize = value; }
        }
        public double UpperTolerance
        {
            get { return upperTolerance; }
            set { upperTolerance = value; }
        }
        public double LowerTolerance
        {
            get { return lowerTolerance; }
            set { lowerTolerance = value; }
        }
        public string ToleranceCode { get; set; }
        public string RangeTolerance { get; set; }
        public List<SizeSymbol> UpperModifiers { get; set; }
        public List<SizeSymbol> LowerModifiers { get; set; }


        /// <summary>
        /// Defaults: both outputs are enabled, SpecificationMode is Invalid and so not written, and
        /// LocalSizeOption is written unless set to Invalid.
        /// </summary>
        public PCDLRN.ENUM_DIM_OUTPUTTYPE OutputType { get; set; } = PCDLRN.ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
        public ToleranceSpecificationMode SpecificationMode { get; set; } = ToleranceSpecificationMode.Invalid;
        public LocalSizeOptionEnum LocalSizeOption { get; set; } = LocalSizeOptionEnum.CIRCULAR_ELEMENTS;

        #region Command Methods

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // add only if enabled, but the feature is not
            if (Disabled && AddOnlyIfEnabled)
            {
                return null;
            }

            PartProgram = partProgram;

            // LocalSize selects PCDLRN_OB_DIMNSNLIN; every other standard type selects
            // PCDLRN_OB_DIMNSN.
            PCDLRN.Command cmd = partProgram.Commands.Add(standardType == GeometricSizeTypeEnum.LocalSize ? PCDLRN.OBTYPE.PCDLRN_OB_DIMNSNLIN : PCDLRN.OBTYPE.PCDLRN_OB_DIMNSN, true);

            if (cmd != null)
            {
                if (!this.ToPcdmisCommand(ref cmd))
                {
                    // A command whose fields failed to write is removed, so no half-filled
                    // dimension stays in the program and the caller gets null.
                    cmd.Remove();
                    return null;
                }
            }

            return cmd;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram _partProgram, Dictionary<string, PCDLRN.Command> _pcDmisToCruiserIdsMap)
        {
            // The map is stored on the base before delegating to the single-argument overload.
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }


        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            return true;
        }

        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                // Failure is reported only when the base throws; the base method's bool result is
                // not checked.
                base.ToPcdmisCommand(ref cmd);
            }
            catch (Exception)
            {
                return false;
            }
            // An empty id is not written, so the command keeps whatever ID it was given on
            // creation.
            if (!string.IsNullOrEmpty(id))
            {
                cmd.PutText(id, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_ID, 0);
            }

            // RefFeatureId is translated to a command name, which becomes the dimension text.
            string refFeatureName = GetCommandNameByCommandId(RefFeatureId);
            cmd.PutText(refFeatureName, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_DIMTXT, 0);
            // Toggle indexes are the enum's integer value plus one.
            cmd.SetToggleString((int)OutputType + 1, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_DIMOT, 0);
            // MM writes toggle 2; every other unit writes toggle 1.
            cmd.SetToggleString(Units == UnitTypeEnum.MM ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_DIMOUNT, 0);

            if (LocalSizeOption != LocalSizeOptionEnum.Invalid)
            {
                cmd.SetToggleString((int)LocalSizeOption + 1, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_DIMLMSO, 0);
            }
            // A null ToleranceCode or RangeTolerance is skipped, but an empty string is still
            // written.
            if (ToleranceCode != null)
            {
                cmd.PutText(ToleranceCode, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_NOMTXT, 0);
            }
            cmd.PutText(NominalSize.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_NOMVAL, 0);

            if (RangeTolerance != null)
            {
                cmd.PutText(RangeTolerance, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_RANTXT, 0);
            }

            cmd.PutText(UpperTolerance.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_UTOL, 0);
            cmd.PutText(LowerTolerance.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_LTOL, 0);

            if (SpecificationMode != ToleranceSpecificationMode.Invalid)
            {
                cmd.SetToggleString((int)SpecificationMode + 1, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_BETWEEN, 0);
            }

            if (UpperModifiers != null)
            {
                // Each list numbers its own entries from 1, so the third upper modifier goes to
                // index 3. Each toggle is the modifier's integer value plus one.
                int index = 1;
                foreach (SizeSymbol element in UpperModifiers)
                {
                    cmd.SetToggleString((int)element + 1, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_UPPER_MODIFIERS, index++);
                }
            }
            if (LowerModifiers != null)
            {
                int index = 1;
                foreach (SizeSymbol element in LowerModifiers)
                {
                    cmd.SetToggleString((int)element + 1, PCDLRN.ENUM_FIELD_TYPES.PCDLRN_FT_LOWER_MODIFIERS, index++);
                }
            }

            return true;
        }

        public override int CompareTo(object obj)
        {
            throw new NotSupportedException();
        }

        public override object Clone()
        {
            throw new NotSupportedException();
        }
        #endregion
    }
}
