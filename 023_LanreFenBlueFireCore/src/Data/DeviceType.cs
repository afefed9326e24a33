/*
 * Serializable device kinds; NONE is last at value 8, so an uninitialized value reads as
 * Reflector, not NONE.
 */
using System;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable]
    public enum DeviceType
    {
        Reflector,
        TSCAN,
        TMAC,
        TPROBE,
        BPROBE,
        LAS,
        TMACMULTISIDE,
        AS1,
        NONE
    }
}
