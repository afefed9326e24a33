/*
 * Base data shared by features: a disabled flag that ToPcdmisCommand turns into the command's
 * Marked state, an identifier, calculation strings, and a map from identifiers to PCDLRN commands
 * used to turn a reference into a command name.
 */
using System;
using System.Collections.Generic;

namespace PcDmisDispatcher.Features
{
    public partial class Element : ICloneable, IComparable, Interfaces.IPCDCommandConvertable, Interfaces.IPCDCommandCreatable
    {
        public const double epsilon = 0.01;

        public Dictionary<string, PCDLRN.Command> PcDmisToCruiserIdsMap { get; set; }

        /// <summary>
        /// will only create PCDMIS command if item not disabled
        /// </summary>
        private readonly bool addOnlyIfEnabled = true;
        /// <summary>
        /// Read-only view of a flag that is fixed at true.
        /// </summary>
        public bool AddOnlyIfEnabled
        {
            get { return addOnlyIfEnabled; }
        }

        static string NullGuid
        {
            get => "FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF";
        }

        private bool disabled = false;

        public PCDLRN.PartProgram PartProgram { get; set; }
        public bool Disabled
        {
            get { return disabled; }
            set { disabled = value; }
        }


        private string cruiserId;
        public string CruiserId
        {
            get { return cruiserId; }
            set { cruiserId = value; }
        }
        public string? InputCalculation { get; set; }
        public string? OutputCalculation { get; set; }

        public virtual string ID
        {
            get;
            set;
        }

        public virtual bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // A disabled element is written as an unmarked command, and true is always returned.
            cmd.Marked = !Disabled;
            return true;
        }

        /// <summary>
        /// Returns the mapped command's ID when refId is a key of the map, and refId itself when
        /// the map is null or lacks the key. For example, with no map, "A1" comes back as "A1".
        /// </summary>
        public string GetCommandNameByCommandId(string refId)
        {
            if (PcDmisToCruiserIdsMap == null)
                return refId;
            PCDLRN.Command cmd;
            if (PcDmisToCruiserIdsMap.TryGetValue(refId, out cmd))
                return cmd.ID;
            else
                return refId;



        }
    }
}
