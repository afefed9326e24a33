/*
 * Copies a datum's feature-of-size plus and minus tolerances between these properties and the
 * PCDLRN Command fields selected by Index.
 */
using PCDLRN;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class DatumTolerance
    {
        public double UpperTolerance { get; set; }
        public double LowerTolerance { get; set; }
        public int Index { get; set; }

        public void ToCommand(Command cmd)
        {
            // Index picks which datum's fields are used, so FromCommand needs the same Index set
            // beforehand to read these values back.
            cmd.PutText(LowerTolerance.ToString(), ENUM_FIELD_TYPES.DATUM_FOS_MINUSTOL, Index);
            cmd.PutText(UpperTolerance.ToString(), ENUM_FIELD_TYPES.DATUM_FOS_PLUSTOL, Index);
        }

        public void FromCommand(Command cmd)
        {
            LowerTolerance = cmd.GetText(ENUM_FIELD_TYPES.DATUM_FOS_MINUSTOL, Index).ToDouble();
            UpperTolerance = cmd.GetText(ENUM_FIELD_TYPES.DATUM_FOS_PLUSTOL, Index).ToDouble();
        }
    }
}
