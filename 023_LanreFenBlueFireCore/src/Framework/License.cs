/*
 * Flags in which Full is 3, the same value as Viewer | Offline, so Full includes both.
 */
using System;

namespace LanreFen.BlueFire.Core.Framework
{
    [Flags]
    public enum License
    {
        Viewer = 1,
        Offline = 2,
        Full = 3
    }
}
