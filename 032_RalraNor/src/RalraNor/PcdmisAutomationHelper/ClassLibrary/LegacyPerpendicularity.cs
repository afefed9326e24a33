using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{

    /// <summary>
    /// Contains Dimension Perpendicularity Contents from PCDMIS Report.
    /// </summary>
    public class LegacyPerpendicularity : LegacyDimension
    {
        private string refID1 = string.Empty;
        private string refID2 = string.Empty;
        private LegacyDimensionFeatureModifierEnum refID1FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
        private LegacyDimensionFeatureModifierEnum refID2FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
        private double extendLength;
        /// <summary>
        /// No member sets this field, so it keeps its default of false and toPcdmisCommand always
        /// writes a positive minus tolerance.
        /// </summary>
        private bool showNegative;
        /// <summary>
        /// Gets RefID.
        /// </summary>
        public string RefID1
        {
            get { return refID1; }
            set { refID1 = value; }
        }
        /// <summary>
        /// Gets RefID.
        /// </summary>
        public string RefID2
        {
            get { return refID2; }
            set { refID2 = value; }
        }
        /// <summary>
        /// Gets Feature Modifier Relative to RefID1.
        /// </summary>
        public LegacyDimensionFeatureModifierEnum RefID1FeatureModifier
        {
            get { return refID1FeatureModifier; }
            set { refID1FeatureModifier = value; }
        }
        /// <summary>
        /// Gets Feature Modifier Relative to RefID2.
        /// </summary>
        public LegacyDimensionFeatureModifierEnum RefID2FeatureModifier
        {
            get { return refID2FeatureModifier; }
            set { refID2FeatureModifier = value; }
        }
        /// <summary>
        /// Setss Length Value Extended to Calculate Perpendicularity.
        /// </summary>
        public double ExtendLength
        {
            get { return extendLength; }
            set { extendLength = value; }
        }
        /// <summary>
        /// Gets a List of supported PCDLRN.OBTYPE commands this class can handle.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE>() { OBTYPE.DIMENSION_PERPENDICULARITY }; } }
        /// <summary>
        /// Gets Plus Tolerance Band for a diameter feature.
        /// </summary>
        public double DiameterPlusTol { get; set; }
        /// <summary>
        /// Gets Minus Tolerance Band for a diameter feature.
        /// </summary>
        public double DiameterMinusTol { get; set; }

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public LegacyPerpendicularity()
        {
            this.refID1 = String.Empty;
            this.refID2 = String.Empty;
            this.refID1FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
            this.refID2FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
            this.extendLength = 0.0;
        }
        /// <summary>
        /// Contructor.
        /// </summary>
        /// <param name="cmd">PCDLRN Command that contains Perpendicularity Dimension.</param>
        public LegacyPerpendicularity(PCDLRN.Command cmd)
        {
            this.refID1 = String.Empty;
            this.refID2 = String.Empty;
            this.refID1FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
            this.refID2FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
            this.extendLength = 0.0;
            fromPcdmisCommand(cmd);
        }
        /// <summary>
        /// Copy Constructor.
        /// </summary>
        /// <param name="perpendicularityDim">Perpendicularity Dimension.</param>
        public LegacyPerpendicularity(LegacyPerpendicularity perpendicularityDim) : base(perpendicularityDim)
        {
            this.refID1 = perpendicularityDim.RefID1;
            this.refID2 = perpendicularityDim.RefID2;
            this.refID1FeatureModifier = perpendicularityDim.RefID1FeatureModifier;
            this.refID2FeatureModifier = perpendicularityDim.RefID2FeatureModifier;
            this.extendLength = perpendicularityDim.ExtendLength;
            this.DiameterPlusTol = perpendicularityDim.DiameterPlusTol;
            this.DiameterMinusTol = perpendicularityDim.DiameterMinusTol;
        }
        /// <summary>
        /// Constructs Perpendicularity Dimension from PC-DMIS Command.
        /// </summary>
        /// <param name="cmd">PCDLRN Command.</param>
        /// <returns>True if successful.</returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY)
            {
                return false;
            }
            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    // dim is fetched but not used afterwards.
                    PCDLRN.Dimension dim = cmd.DimensionCommand;
                    this.refID1 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
                    this.refID2 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);
                    // These converters are private to this class. Unknown or empty modifier text
                    // gives NONE, and a null string throws at ToUpper, which fails the read.
                    this.refID1FeatureModifier = convertStringToTPModifierEnum(cmd.GetText(ENUM_FIELD_TYPES.TP_MODIFIER, 1));
                    this.refID2FeatureModifier = convertStringToTPModifierEnum(cmd.GetText(ENUM_FIELD_TYPES.TP_MODIFIER, 2));
                    this.extendLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.DIM_LENGTH, 0));
                    this.DiameterPlusTol = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.F_PLUS_TOL, 1));
                    this.DiameterMinusTol = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.F_MINUS_TOL, 1));
                    return true;
                }
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }
        /// <summary>
        /// Transforms an LegacyPerpendicularity object to a PC-DMIS Perpendicularity Dimension Command.
        /// </summary>
        /// <param name="cmd">PC-DMIS Command object.</param>
        /// <returns>True if Successful.</returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.PutText(refID1, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 1);
                cmd.PutText(refID2, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 2);
                cmd.PutText(convertTPModifierEnumToString(this.refID1FeatureModifier), PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 1);
                cmd.PutText(convertTPModifierEnumToString(this.refID2FeatureModifier), PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 2);
                cmd.PutText(this.extendLength.ToString(), ENUM_FIELD_TYPES.DIM_LENGTH, 0);
                cmd.PutText(this.DiameterPlusTol.ToString(), ENUM_FIELD_TYPES.F_PLUS_TOL, 1);
                // Only the magnitude of the minus tolerance is kept, and its sign is set by
                // showNegative. For example, a DiameterMinusTol of 0.02 or -0.02 is written as
                // 0.02 when showNegative is false, and as -0.02 when it is true.
                double minusVal = showNegative ? (-1 * Math.Abs(DiameterMinusTol)) : Math.Abs(DiameterMinusTol);
                cmd.PutText(minusVal.ToString(), ENUM_FIELD_TYPES.F_MINUS_TOL, 1);
                return true;
            }
            return false;
        }
        /// <summary>
        /// Creates a PC-DMIS command to append to the end of a given part program and returns the PC-DMIS command.
        /// </summary>
        /// <param name="partProgram">PC-DMIS Part Program object.</param>
        /// <returns>PC-DMIS Command object created.</returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // If Add returns null, the null is returned unchanged and nothing is written.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY, true);

            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }

            return cmd;
        }

        /// <summary>
        /// The match ignores case, so "mmc" and "MMC" both give MMC. Any other text gives NONE.
        /// </summary>
        private LegacyDimensionFeatureModifierEnum convertStringToTPModifierEnum(string tpModifierString)
        {
            LegacyDimensionFeatureModifierEnum tpModifier = LegacyDimensionFeatureModifierEnum.NONE;

            switch (tpModifierString.ToUpper())
            {
                case "NONE":
                    tpModifier = LegacyDimensionFeatureModifierEnum.NONE;
                    break;
                case "LMC":
                    tpModifier = LegacyDimensionFeatureModifierEnum.LMC;
                    break;
                case "MMC":
                    tpModifier = LegacyDimensionFeatureModifierEnum.MMC;
                    break;
                case "RFS":
                    tpModifier = LegacyDimensionFeatureModifierEnum.RFS;
                    break;
                default:
                    tpModifier = LegacyDimensionFeatureModifierEnum.NONE;
                    break;
            }

            return tpModifier;
        }

        /// <summary>
        /// Writes the inverse of convertStringToTPModifierEnum, so reading and writing a known
        /// modifier keeps its value.
        /// </summary>
        private string convertTPModifierEnumToString(LegacyDimensionFeatureModifierEnum tpModifier)
        {
            string tpModifierString = "NONE";

            switch (tpModifier)
            {
                case LegacyDimensionFeatureModifierEnum.NONE:
                    tpModifierString = "NONE";
                    break;
                case LegacyDimensionFeatureModifierEnum.LMC:
                    tpModifierString = "LMC";
                    break;
                case LegacyDimensionFeatureModifierEnum.MMC:
                    tpModifierString = "MMC";
                    break;
                case LegacyDimensionFeatureModifierEnum.RFS:
                    tpModifierString = "RFS";
                    break;
                default:
                    tpModifierString = "NONE";
                    break;
            }

            return tpModifierString;
        }
        #region IComparable Interface

        /// <summary>
        /// Compares the current instance with another object of the same type.
        /// </summary>
        /// <param name="obj">An object to compare with this instance.</param>
        /// <returns>0 if objects are equal, -1 if they are different.</returns>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyPerpendicularity)
            {
                LegacyPerpendicularity rblPerpendicularity = obj as LegacyPerpendicularity;

                // The diameter tolerances and showNegative are not compared, so dimensions that
                // differ only in them compare as equal.
                if ((base.CompareTo(obj) != 0) ||
                    (this.refID1 != rblPerpendicularity.RefID1) ||
                    (this.refID2 != rblPerpendicularity.RefID2) ||
                    (this.refID1FeatureModifier != rblPerpendicularity.RefID1FeatureModifier) ||
                    (this.refID2FeatureModifier != rblPerpendicularity.RefID2FeatureModifier) ||
                    (Math.Abs(this.extendLength - rblPerpendicularity.ExtendLength) > 1e-05))
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                return -1;
            }
        }

        #endregion
        #region ICloneable Interface

        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>A new object that is a copy of this instance.</returns>
        public override Object Clone()
        {
            // The copy constructor copies the diameter tolerances, so a clone keeps them.
            return new LegacyPerpendicularity(this);
        }
        #endregion
    }
}
