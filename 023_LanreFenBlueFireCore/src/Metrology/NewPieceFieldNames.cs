/*
 * Defines the six text labels for the fields of a new piece and gathers them in one set for
 * membership checks.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Metrology
{
    public static class NewPieceFieldNames
    {
        public const string PieceName = "Piece Name";
        public const string SerialNumber = "Serial Number";
        public const string OrderNumber = "Order Number";
        public const string OperatorName = "Operator Name";
        public const string EmailAddress = "E-Mail Address";
        public const string Device = "Device";

        /// <summary>
        /// The set uses the default string comparer, so lookups are case-sensitive: "device" is not
        /// found.
        /// </summary>
        public static HashSet<string> AllNewPieceNames { get; } = new HashSet<string>
        {
            PieceName,
            SerialNumber,
            OrderNumber,
            OperatorName,
            EmailAddress,
            Device
        };
    }
}
