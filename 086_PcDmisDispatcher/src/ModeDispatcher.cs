/*
 * Wraps the given mode type string unchanged into a Mode element whose ID is empty.
 */
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Modes;

namespace PcDmisDispatcher;

public static class ModeDispatcher
{
    public static Element CreateMode(string value)
    {
        return new Mode
        {
            ID = "",
            ModeType = value
        };
    }
}
