/*
 * Represents an angularity dimension with a nominal angle and a reference length, read from and
 * written to PC-DMIS DIMENSION_ANGULARITY commands. Reading and writing let the base class handle
 * the shared dimension fields first and add the two values only when that succeeds. CreateCommand
 * adds a new angularity command and fills it through toPcdmisCommand.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class LegacyAngularity : LegacyDimension
    {
        private double nominalAngle;

        public double NominalAngle
        {
            get { return nominalAngle; }
            set { nominalAngle = value; }
        }


        //DIM_LENGTH
        public double RefLength
        { get; set; }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<OBTYPE> {
            OBTYPE.DIMENSION_ANGULARITY
        };            

        public LegacyAngularity() : base()
        {
            this.nominalAngle = 0;
        }

        /// <summary>
        /// RefLength is copied here, so a clone keeps the reference length.
        /// </summary>
        public LegacyAngularity(LegacyAngularity angularityDim) : base(angularityDim)
        {
            this.nominalAngle = angularityDim.NominalAngle;
            this.RefLength = angularityDim.RefLength;
        }            

        /// <summary>
        /// Reads the command after setting the angle to 0. A failed read, including a command of
        /// another type, can leave the angle at 0 and RefLength at 0.
        /// </summary>
        public LegacyAngularity(PCDLRN.Command cmd) : base()
        {
            this.nominalAngle = 0;

            fromPcdmisCommand(cmd);
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Other command types are rejected before the base class reads anything.
            if (cmd.Type != OBTYPE.DIMENSION_ANGULARITY)
                return false;
            try
            {
                if(base.fromPcdmisCommand(cmd))
                {
                    this.nominalAngle = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.ANGULARITY_NOM_ANGLE));
                    this.RefLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.DIM_LENGTH));
                    return true;
                }
                else
                    return false;
            }
            catch (Exception ex)
            {
                return false;
            }
        }

        /// <summary>
        /// The two values are written only after the base write succeeds. With no try block, an
        /// exception from these PutText calls reaches the caller.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.PutText(this.nominalAngle.ToString(), ENUM_FIELD_TYPES.ANGULARITY_NOM_ANGLE);
                cmd.PutText(this.RefLength.ToString(), ENUM_FIELD_TYPES.DIM_LENGTH);
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// The fill result is ignored; a null from Add is returned unchanged.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command rturnVal = partProgram.Commands.Add(OBTYPE.DIMENSION_ANGULARITY, true);
            if (rturnVal != null)
            {
                toPcdmisCommand(ref rturnVal);
            }

            return rturnVal;
        }

        /// <summary>
        /// NominalAngle counts as equal within 0.00001: 30.000008 against 30 differs by 0.000008,
        /// so with equal base fields the result is 0. RefLength is not compared.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LegacyAngularity)
            {
                LegacyAngularity angDimension = obj as LegacyAngularity;
                if ((base.CompareTo(obj) != 0) ||
                     (Math.Abs(angDimension.NominalAngle - nominalAngle) > 0.00001))
                    return -1;
                else
                    return 0;
            }
            else
                return -1;
        }

        public override object Clone()
        {
            return new LegacyAngularity(this);
        }
    }
}
