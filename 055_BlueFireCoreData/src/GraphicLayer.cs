/*
 * Bit flags for display layers, where combinations are ORed values; for example, CellMetrology is
 * 1|2 = 3 and All is 15.
 */
using System;
using System.Runtime.CompilerServices;
using ProtoBuf;

namespace BlueFire.Core.Data
{
    [Serializable]
    [ProtoContract]
    [Flags]
    public enum GraphicLayer
    {
        None = 0,
        Cell = 1,
        Metrology = 2,
        Programming = 4,
        Machines = 8,

        CellMachines = Cell | Machines,
        CellMetrology = Cell | Metrology,

        /// <summary>
        /// 1 | 8 | 2 = 11.
        /// </summary>
        CellMachinesMetrology = Cell | Machines | Metrology,
        ProgrammingMetrology = Programming | Metrology,
        All = Cell | Metrology | Programming | Machines
    }
}
