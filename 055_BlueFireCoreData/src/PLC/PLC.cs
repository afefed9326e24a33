/*
 * An item for a PLC whose only added member is an IP address string.
 */
using System;

namespace BlueFire.Core.Data.PLC
{
    [Serializable]
    public class PLC : Item
    {
        public string IpAddress { get; set; }
    }
}
