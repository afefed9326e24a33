/*
 * Maps one legacy dimension key-in command of a PC-DMIS part program to an object holding its ID,
 * output type, plus and minus tolerances, nominal and measured value. fromPcdmisCommand reads
 * these fields from an existing command. toPcdmisCommand writes them back into a command.
 * CreateCommand adds a new DIMENSION_KEYIN command to a part program and fills it through
 * toPcdmisCommand.
 */
using System;


namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// To provide Legacy Dimension Key-In Support
    /// </summary>
    public class DimensionalKeyIn : Element
    {
        #region Properties
        /// <summary>
        /// The default constructor sets OutputType to BOTH. Constructing from a command creates
        /// Tolerances before fromPcdmisCommand reads the command.
        /// </summary>
        public LegacyDimensionOutputTypeEnum OutputType { get; set; }
        public LegacyDimensionTolerances Tolerances { get; set; }
        public double MeasuredValue { get; set; }
        #endregion


        #region  Constructor

        public DimensionalKeyIn()
        {
            OutputType = LegacyDimensionOutputTypeEnum.BOTH;
            Tolerances = new LegacyDimensionTolerances();
        }

        public DimensionalKeyIn(PCDLRN.Command cmd)
        {
            Tolerances = new LegacyDimensionTolerances();
            fromPcdmisCommand(cmd);
        }
        #endregion



        #region Member methods



        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {

            ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            // The toggle string is parsed as an integer and cast to the enum. Non-numeric text
            // makes Convert.ToInt32 throw a FormatException, and a number outside the enum is kept
            // unchanged.
            OutputType = (LegacyDimensionOutputTypeEnum)System.Convert.ToInt32(cmd.GetToggleString(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0));

            // Each number is parsed from the command's text with the current culture. Text that is
            // not a number throws, and any fields read before it keep their new values.
            Tolerances.Plus = System.Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0));
            Tolerances.Minus = System.Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0));
            Tolerances.Nominal = System.Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0));
            MeasuredValue = System.Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED, 0));

            return true;
        }

        public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.PutText(ID, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            cmd.SetToggleString((int)OutputType, PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            cmd.PutText(Tolerances.Plus.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 0);
            cmd.PutText(Tolerances.Minus.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 0);
            cmd.PutText(Tolerances.Nominal.ToString(), PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0);
            cmd.PutText(MeasuredValue.ToString(), PCDLRN.ENUM_FIELD_TYPES.DIM_MEASURED, 0);

            return true;
        }


        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_KEYIN, true);

            // If Add returns null, nothing is written and null is passed back to the caller.
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }

            return cmd;

        }

        #endregion
    }
}
