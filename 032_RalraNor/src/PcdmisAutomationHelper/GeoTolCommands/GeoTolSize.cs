/*
 * Moves a size tolerance and its optional local size option between these properties and a PCDLRN
 * Command, mostly through fields qualified by "SIZE". A null LocalSizeOption means the option is
 * off. SizeNominal has a private setter and is set only in FromCommand; ToCommand does not write
 * it.
 */
using PCDLRN;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolSize
    {
        /// <summary>
        /// Upper size tolerance
        /// </summary>
        public double SizeUpperTolerance { get; set; }
        /// <summary>
        /// Lower size tolerance
        /// </summary>
        public double SizeLowerTolerance { get; set; }
        /// <summary>
        /// Nominal size value
        /// </summary>
        public double SizeNominal { get; private set; }
        public LocalSizeOption? LocalSizeOption { get; set; }


        public void ToCommand(Command cmd)
        {
            // When the option is null, only the local size option field is switched off. Otherwise
            // the SIZE show options are switched on before the option itself is set.
            if (LocalSizeOption == null)
            {
                cmd.SetToggleString(ENUM_PCD_ON_OFF.DMIS_OFF.ToIntPlusOne(), ENUM_FIELD_TYPES.LOCAL_SIZE_OPTION, 0);
            }
            else
            {
                cmd.SetToggleStringEx(ENUM_PCD_ON_OFF.DMIS_ON.ToIntPlusOne(), ENUM_FIELD_TYPES.SHOW_OPTIONS, 0, "SIZE");
                cmd.SetToggleString(LocalSizeOption.ToIntPlusOne(), ENUM_FIELD_TYPES.LOCAL_SIZE_OPTION, 0);
            }
            // Both tolerances are written whether or not a local size option is set.
            cmd.PutTextEx(SizeUpperTolerance.ToString(), ENUM_FIELD_TYPES.UPPER_TOLERANCE, 0, "SIZE");
            cmd.PutTextEx(SizeLowerTolerance.ToString(), ENUM_FIELD_TYPES.LOWER_TOLERANCE, 0, "SIZE");
        }

        public void FromCommand(Command cmd)
        {
            // Whether the option is set is decided from the show options text, not from the local
            // size field.
            var showOpts = cmd.GetTextEx(ENUM_FIELD_TYPES.SHOW_OPTIONS, 0, "SIZE");
            // "NO" in the show options means no local size option. The cast maps CIRCULAR_ELEMENTS
            // to 1 (CircularElements) and anything else to 0 (OpposedPoints).
            LocalSizeOption = showOpts == "NO" ? null :  (LocalSizeOption?) (cmd.GetTextEx(ENUM_FIELD_TYPES.LOCAL_SIZE_OPTION, 0, "SIZE") == "CIRCULAR_ELEMENTS" ? 1 : 0);
            SizeUpperTolerance = cmd.GetTextEx(ENUM_FIELD_TYPES.UPPER_TOLERANCE, 0, "SIZE").ToDouble();
            SizeLowerTolerance = cmd.GetTextEx(ENUM_FIELD_TYPES.LOWER_TOLERANCE, 0, "SIZE").ToDouble();
            SizeNominal = cmd.GetTextEx(ENUM_FIELD_TYPES.SIZE_NOMINAL, 0, "SIZE").ToDouble();
        }
    }
}
