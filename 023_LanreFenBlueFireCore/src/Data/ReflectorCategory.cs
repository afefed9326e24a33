/*
 * Flag set in which Unknown is 0; PartAlignment | Compensation gives 3 for a reflector that is in
 * both categories.
 */
using System;

namespace LanreFen.BlueFire.Core.Data
{
    [Flags]
    public enum ReflectorCategory
    {
        Unknown = 0,
        PartAlignment = 1,
        Compensation = 2
    }
}
