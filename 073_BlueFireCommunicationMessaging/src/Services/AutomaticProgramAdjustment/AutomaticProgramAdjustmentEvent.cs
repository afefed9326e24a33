/*
 * Carries requests to adjust programs automatically. Each request names programs, and optionally
 * commands inside them, together with two flags about presenting results. Every constructor
 * overload funnels into the first base constructor, which stores the input as a list of
 * ProgramCommandsIds. The subclasses only pick flag defaults: ResetPrograms defaults NotifyResults
 * to false and the others to true. ComputeTransforms also adds two flags that are set after
 * construction.
 */
namespace BlueFire.Communication.Messaging.Services.AutomaticProgramAdjustment
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    using LanreFen.BlueFire.Core.Data;

    [Serializable]
    public class AutomaticProgramAdjustmentEvent : ServiceEvent
    {
        /// <summary>
        /// ToList copies the caller's sequence, so later changes to that source leave the event
        /// unchanged. A null sequence makes ToList throw ArgumentNullException.
        /// </summary>
        public AutomaticProgramAdjustmentEvent(IEnumerable<ProgramCommandsIds> programCommandsIds, bool notifyResults, bool displayReporter)
        {
            this.ProgramCommandsIds = programCommandsIds.ToList();
            this.NotifyResults = notifyResults;
            this.DisplayReporter = displayReporter;
        }

        /// <summary>
        /// Each program id becomes an entry whose CommandsIds is null, so ContainsCommands is false
        /// for every entry built this way.
        /// </summary>
        public AutomaticProgramAdjustmentEvent(IEnumerable<BfKey> programIds, bool notifyResults, bool displayReporter)
            : this(programIds.Select(id => new ProgramCommandsIds(id)), notifyResults, displayReporter)
        { }

        /// <summary>
        /// Builds a one-element list, and commandsIds is copied with ToList. For example, program P
        /// with commands A and B gives the single entry (P, [A, B]).
        /// </summary>
        public AutomaticProgramAdjustmentEvent(BfKey programId, IEnumerable<BfKey> commandsIds, bool notifyResults, bool displayReporter)
            : this(new[] { new ProgramCommandsIds(programId, commandsIds.ToList()) }, notifyResults, displayReporter) { }

        /// <summary>
        /// For example, program P and command C give one entry (P, [C]).
        /// </summary>
        public AutomaticProgramAdjustmentEvent(BfKey programId, BfKey commandId, bool notifyResults, bool displayReporter) : this(programId, new[] { commandId }, notifyResults, displayReporter) { }

        public readonly List<ProgramCommandsIds> ProgramCommandsIds;

        /// <summary>
        /// Flag indicating whether the results should be presented in a dedicated window or not.
        /// </summary>
        public bool NotifyResults;

        /// <summary>
        /// Flag indicating whether the reporter window should be opened or not.
        /// </summary>
        public bool DisplayReporter;

        /// <summary>
        /// This is recomputed on every read and returns a new list, so editing the result does not
        /// change the event. Duplicate program ids are kept, in entry order.
        /// </summary>
        public List<BfKey> ProgramIds => ProgramCommandsIds.Select(c => c.ProgramId).ToList();
    }

    /// <summary>
    /// Pairs one program with an optional command list. The struct is readonly, but the list it
    /// references can still be changed.
    /// </summary>
    public readonly struct ProgramCommandsIds
    {
        public ProgramCommandsIds(BfKey programId, List<BfKey> commandsIds = null)
        {
            ProgramId = programId;
            CommandsIds = commandsIds;
        }

        /// <summary>
        /// Returns false both for a null list and for an empty one, so callers see the two cases
        /// alike.
        /// </summary>
        public bool ContainsCommands => this.CommandsIds != null && this.CommandsIds.Any();

        public readonly BfKey ProgramId;

        public readonly List<BfKey> CommandsIds;
    }

    [Serializable]
    public class AutomaticProgramAdjustmentAdjustProgramEvent : AutomaticProgramAdjustmentEvent
    {
        /// <summary>
        /// Both flags default to true.
        /// </summary>
        public AutomaticProgramAdjustmentAdjustProgramEvent(IEnumerable<BfKey> programIds, bool notifyResults = true, bool displayReporter = true)
            : base(programIds, notifyResults, displayReporter)
        { }

        public AutomaticProgramAdjustmentAdjustProgramEvent(BfKey programId, bool notifyResults = true, bool displayReporter = true)
            : this(new[] { programId }, notifyResults, displayReporter) { }
    }

    [Serializable]
    public class AutomaticProgramAdjustmentComputeTransformsEvent : AutomaticProgramAdjustmentEvent
    {
        public AutomaticProgramAdjustmentComputeTransformsEvent(IEnumerable<ProgramCommandsIds> programCommandsIds, bool notifyResults = true, bool displayReporter = true)
            : base(programCommandsIds, notifyResults, displayReporter) { }

        /// <summary>
        /// Wraps the single entry in a list sized for one element.
        /// </summary>
        public AutomaticProgramAdjustmentComputeTransformsEvent(ProgramCommandsIds programCommandId, bool notifyResults = true, bool displayReporter = true)
            : base(new List<ProgramCommandsIds>(1){ programCommandId }, notifyResults, displayReporter) { }

        public AutomaticProgramAdjustmentComputeTransformsEvent(BfKey programId, IEnumerable<BfKey> commandsIds, bool notifyResults = true, bool displayReporter = true)
            : base(programId, commandsIds, notifyResults, displayReporter) { }

        public AutomaticProgramAdjustmentComputeTransformsEvent(BfKey programId, BfKey commandId, bool notifyResults = true, bool displayReporter = true)
            : base(programId, commandId, notifyResults, displayReporter) { }

        public AutomaticProgramAdjustmentComputeTransformsEvent(IEnumerable<BfKey> programIds, bool notifyResults = true, bool displayReporter = true)
            : base(programIds, notifyResults, displayReporter) { }

        public AutomaticProgramAdjustmentComputeTransformsEvent(BfKey programId, bool notifyResults = true, bool displayReporter = true)
            : this(new[] { programId }, notifyResults, displayReporter) { }

        /// <summary>
        /// Not set by any constructor, so it is false unless assigned after construction.
        /// </summary>
        public bool IsMigration;
        public bool ComputeEmptyTransforms;
    }

    [Serializable]
    public class AutomaticProgramAdjustmentResetProgramsEvent : AutomaticProgramAdjustmentEvent
    {
        /// <summary>
        /// Unlike the adjust and compute-transforms events, NotifyResults defaults to false here,
        /// while DisplayReporter still defaults to true.
        /// </summary>
        public AutomaticProgramAdjustmentResetProgramsEvent(IEnumerable<BfKey> programIds, bool notifyResults = false, bool displayReporter = true)
            : base(programIds, notifyResults, displayReporter) { }

        public AutomaticProgramAdjustmentResetProgramsEvent(BfKey programId, bool notifyResults = false, bool displayReporter = true)
            : this(new[] { programId }, notifyResults, displayReporter) { }
    }
}
