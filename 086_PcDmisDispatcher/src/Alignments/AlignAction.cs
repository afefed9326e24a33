namespace PcDmisDispatcher.Alignments
{
    using PCDLRN;
    using PcDmisDispatcher.Interfaces;
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Base for alignment actions that convert to and from program commands, and that can be copied
    /// and compared.
    /// </summary>
    public abstract class AlignAction : IPCDCommandConvertable, IPCDCommandCreatable, ICloneable, IComparable
    {
        public Dictionary<string, Command> PcDmisToCruiserIdsMap { get => pcDmisToCruiserIdsMap; set => pcDmisToCruiserIdsMap = value; }
        public PartProgram PartProgram { get => partProgram; set => partProgram = value; }

        private Dictionary<string, Command> pcDmisToCruiserIdsMap = null;
        private PartProgram partProgram = null;

        /// <summary>
        /// The shared tolerance for floating-point comparisons in CompareTo: values differing by
        /// 0.01 or less count as equal, though subclasses use either &gt; or &gt;=.
        /// </summary>
        public const double epsilon = 0.01;


        /// <summary>
        /// This method should be called by the inherited class at the top of its own FromCommand method
        /// Init and index data should be handled in this
        /// method.
        /// </summary>
        /// <param name="cmd">The command to parse.</param>
        /// <returns>True if set from cmd without error, otherwise false.</returns>
        abstract public bool FromPcdmisCommand(Command cmd);    //We don't create from Cruiser, only from PC-DMIS.
                                                                /// <summary>
                                                                /// This method should be called by the inherited class at the top of its own ToPcdmisCommand method
                                                                /// Init and index data should be handled in this
                                                                /// method.
                                                                /// </summary>
                                                                /// <param name="cmd">The PC-DMIS command to edit.</param>
                                                                /// <returns>True if set from cruiserFeature without error, otherwise false.</returns>
        abstract public bool ToPcdmisCommand(ref Command cmd);



        /// <summary>
        /// Creates a PC-DMIS command from an AlignAction.  This method really only has meaning for the clone
        /// with the same type (for alignments).  
        /// </summary>
        /// <param name="partProgram">The hosting partprogram</param>
        /// <returns>The new PC-DMIS command, or null</returns>
        abstract public Command CreateCommand(PartProgram partProgram);
        /// <summary>
        /// Creates a PC-DMIS command from an AlignAction.  This method really only has meaning for the clone
        /// with the same type (for alignments).  
        /// </summary>
        /// <param name="partProgram">The hosting partprogram</param>
        /// <param name="_pcDmisToCruiserIdsMap">Cruiser ids linked to each command</param>
        /// <returns>The new PC-DMIS command, or null</returns>
        abstract public Command CreateCommand(PartProgram partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap);

        abstract public object Clone();
        abstract public int CompareTo(object obj);

        /// <summary>
        /// Maps an internal reference ID to the ID of its linked command. If there is no map or no
        /// entry for the ID, the ID itself is returned unchanged.
        /// </summary>
        public string GetCommandNameByCommandId(string refId)
        {
            if (PcDmisToCruiserIdsMap == null) return refId;
            if (PcDmisToCruiserIdsMap.TryGetValue(refId, out var cmd))
            {
                return cmd.ID;
            }
            else return refId;
        }
    }
}
