using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Contains Dimension Parallelism Contents from PCDMIS Report.
    /// </summary>
    public class LegacyParallelism : LegacyDimension
    {
        private string refID1 = string.Empty;
        private string refID2 = string.Empty;
        /// <summary>
        /// MMC is the starting modifier until a command is read or the value is set.
        /// </summary>
        private LegacyDimensionFeatureModifierEnum refID1FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
        private LegacyDimensionFeatureModifierEnum refID2FeatureModifier = LegacyDimensionFeatureModifierEnum.MMC;
        private double extendLength;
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
        /// Length Value Extended to Calculate Parallelism.
        /// </summary>
        public double ExtendLength
        {
            get { return extendLength; }
            set { extendLength = value; }
        }
        /// <summary>
        /// Gets a List of supported PCDLRN.OBTYPE commands this class can handle.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE>() { OBTYPE.DIMENSION_PARALLELISM }; } }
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
        public LegacyParallelism()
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
        /// <param name="cmd">PCDLRN Command that contains Parallelism Dimension.</param>
        public LegacyParallelism(PCDLRN.Command cmd)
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
        /// <param name="parallelismDim">Parallelism Dimension.</param>
        public LegacyParallelism(LegacyParallelism parallelismDim) : base(parallelismDim)
        {
            this.refID1 = parallelismDim.RefID1;
            this.refID2 = parallelismDim.RefID2;
            this.refID1FeatureModifier = parallelismDim.RefID1FeatureModifier;
            this.refID2FeatureModifier = parallelismDim.RefID2FeatureModifier;
            this.extendLength = parallelismDim.ExtendLength;
            this.DiameterPlusTol = parallelismDim.DiameterPlusTol;
            this.DiameterMinusTol = parallelismDim.DiameterMinusTol;
        }
        /// <summary>
        /// Constructs Parallelism Dimension from PC-DMIS Command.
        /// </summary>
        /// <param name="cmd">PCDLRN Command.</param>
        /// <returns>True if successful.</returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_PARALLELISM)
            {
                return false;
            }
            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    // dim is fetched but not used afterwards.
                    PCDLRN.Dimension dim = cmd.DimensionCommand;
                    // Indices 1 and 2 select the first and second reference feature and modifier
                    // fields in the command.
                    this.refID1 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
                    this.refID2 = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);
                    this.refID1FeatureModifier = Utilities.ConvertStringToTPModifierEnum(cmd.GetText(ENUM_FIELD_TYPES.TP_MODIFIER, 1));
                    this.refID2FeatureModifier = Utilities.ConvertStringToTPModifierEnum(cmd.GetText(ENUM_FIELD_TYPES.TP_MODIFIER, 2));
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
        /// Transforms an LegacyParallelism object to a PC-DMIS Parallelism Dimension Command.
        /// </summary>
        /// <param name="cmd">PC-DMIS Command object.</param>
        /// <returns>True if Successful.</returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.PutText(refID1, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 1);
                cmd.PutText(refID2, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 2);
                // Modifier text is converted through Utilities, whereas perpendicularity uses its
                // own private converters.
                cmd.PutText(Utilities.ConvertTPModifierEnumToString(this.refID1FeatureModifier), PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 1);
                cmd.PutText(Utilities.ConvertTPModifierEnumToString(this.refID2FeatureModifier), PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 2);
                cmd.PutText(this.extendLength.ToString(), ENUM_FIELD_TYPES.DIM_LENGTH, 0);
                cmd.PutText(this.DiameterPlusTol.ToString(), ENUM_FIELD_TYPES.F_PLUS_TOL, 1);
                // The diameter tolerances are written as stored, with no change of sign.
                cmd.PutText(this.DiameterMinusTol.ToString(), ENUM_FIELD_TYPES.F_MINUS_TOL, 1);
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
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_PARALLELISM, true);

            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }

            return cmd;
        }
        #region IComparable Interface

        /// <summary>
        /// Compares the current instance with another object of the same type.
        /// </summary>
        /// <param name="obj">An object to compare with this instance.</param>
        /// <returns>0 if objects are equal, -1 if they are different.</returns>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyParallelism)
            {
                LegacyParallelism rblParallelism = obj as LegacyParallelism;

                // DiameterPlusTol and DiameterMinusTol are not compared, so dimensions that differ
                // only in them compare as equal.
                if ((base.CompareTo(obj) != 0) ||
                    (this.refID1 != rblParallelism.RefID1) ||
                    (this.refID2 != rblParallelism.RefID2) ||
                    (this.refID1FeatureModifier != rblParallelism.RefID1FeatureModifier) ||
                    (this.refID2FeatureModifier != rblParallelism.RefID2FeatureModifier) ||
                    (Math.Abs(this.extendLength - rblParallelism.ExtendLength) > 1e-05))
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
            // The copy constructor also copies DiameterPlusTol and DiameterMinusTol.
            return new LegacyParallelism(this);
        }
        #endregion
    }
}
