/*
 * Maps the fields of a PC-DMIS ASME size command to editable properties and back. CreateCommand
 * adds a new command of that type to the part program and fills it through toPcdmisCommand, while
 * fromPcdmisCommand reads the same fields back. Both conversions return false for a command of
 * another type, and each enum is stored in its toggle shifted up by one.
 */
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class AsmeSize : Element
    {
        [Editable("Format", true)] public override string ID { get; set; }

        [Editable("", true)] public string RefID { get; set; }

        [Editable("", true)] public UNITTYPE Units { get; set; }

        [Editable("", true)] public ENUM_DIM_OUTPUTTYPE OutputType { get; set; }

        [Editable("Local Size Option", true)] public LocalSizeOption LocalSizeOption { get; set; }

        [Editable("Nominal", true)] public string Nominal { get; set; }

        [Editable("Tolerance +", true)] public string UpperTolerance { get; set; }

        [Editable("Tolerance -", true)] public string LowerTolerance { get; set; }

        public override Command CreateCommand(PartProgram partProgram)
        {
            var command = partProgram.Commands.Add(OBTYPE.ASME_SIZE_COMMAND, true);
            this.toPcdmisCommand(ref command);
            return command;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Any other command type gets false before a single property is assigned, so a failed
            // read leaves the object as it was.
            if (cmd.Type != OBTYPE.ASME_SIZE_COMMAND)
            {
                return false;
            }

            ID = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
            RefID = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
            // Toggle values are read minus one to give the enum value: a toggle of 1 becomes enum
            // value 0, and a toggle of 3 becomes 2.
            Units = (UNITTYPE)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.UNIT_TYPE, 0) - 1);
            OutputType = (ENUM_DIM_OUTPUTTYPE)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.OUTPUT_TYPE, 0) - 1);
            LocalSizeOption = (LocalSizeOption)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.LOCAL_SIZE_OPTION, 0) - 1);

            Nominal = cmd.GetText(ENUM_FIELD_TYPES.NOMINAL, 0);
            UpperTolerance = cmd.GetText(ENUM_FIELD_TYPES.UPPER_TOLERANCE, 0);
            LowerTolerance = cmd.GetText(ENUM_FIELD_TYPES.LOWER_TOLERANCE, 0);

            return true;
        }
        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.ASME_SIZE_COMMAND)
            {
                return false;
            }

            cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(RefID, ENUM_FIELD_TYPES.REF_ID, 0);
            
            // Each enum is written plus one, the inverse of the reads above, so an OutputType of 0
            // goes in as toggle 1.
            cmd.SetToggleString((int)OutputType + 1, ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            cmd.SetToggleString((int)Units + 1, ENUM_FIELD_TYPES.UNIT_TYPE, 0);

            cmd.SetToggleString((int)LocalSizeOption + 1, ENUM_FIELD_TYPES.LOCAL_SIZE_OPTION, 0);

            // Nominal and both tolerances are strings on both sides and are copied as text, with
            // no parsing.
            cmd.PutText(Nominal, ENUM_FIELD_TYPES.NOMINAL, 0);
           
            cmd.PutText(UpperTolerance, ENUM_FIELD_TYPES.UPPER_TOLERANCE, 0);
            cmd.PutText(LowerTolerance, ENUM_FIELD_TYPES.LOWER_TOLERANCE, 0);

            return true;
        }

        public override int CompareTo(object obj) => base.CompareTo(obj);

        /// <summary>
        /// The copy is a JSON round trip through CloneExt, so it holds only what Json.NET
        /// serializes.
        /// </summary>
        public override object Clone() => this.CloneExt();
    }

}
