// The missing half of PcDmisDispatcher.Features.BasicHit (the half shipped writes a hit command): the read of a hit
// command, the mirror of its ToPcdmisCommand (same fields, invariant culture, use-nominal toggle 2 = true).
using System.Globalization;

namespace PcDmisDispatcher.Features
{
    public partial class BasicHit
    {
        public bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd == null || cmd.Type != PCDLRN.OBTYPE.OB_HIT) return false;
            double read(PCDLRN.ENUM_FIELD_TYPES field)
            {
                double v;
                double.TryParse(cmd.GetText(field, 0), NumberStyles.Float, CultureInfo.InvariantCulture, out v);
                return v;
            }
            TheoHit = new VectorPoint(read(TheoXField), read(TheoYField), read(TheoZField), read(TheoIField), read(TheoJField), read(TheoKField));
            MeasHit = new VectorPoint(read(MeasXField), read(MeasYField), read(MeasZField), read(MeasIField), read(MeasJField), read(MeasKField));
            LearnMode = (LearnModeEnum)cmd.get_GetToggleValue(LearnModeField, 0);
            UseTheo = cmd.get_GetToggleValue(UseTheoField, 0) == 2;
            return true;
        }
    }
}
