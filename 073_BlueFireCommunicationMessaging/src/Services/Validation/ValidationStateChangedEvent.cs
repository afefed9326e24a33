/*
 * Reports validation results for an item, optionally with the pending task keys, a finished flag
 * and validated program info. It derives from DataEvent and marks itself as not undoable.
 */
using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;
using BlueFire.Communication.Messaging.Data;
using LanreFen.BlueFire.Core.Services.Validation;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Validation
{
    [System.Serializable]
    public class ValidationStateChangedEvent : DataEvent
    {
        /// <summary>
        /// Optional parameters default to null, or false for isFinished, so a plain call reports
        /// results still in progress.
        /// </summary>
        [JsonConstructor]
        public ValidationStateChangedEvent( BfKey itemId, List<ValidationInfoContainer> validationResult, List<BfKey> validationTasks = null, bool isFinished = false, ValidatedProgramInfo validatedProgramInfo = null )
            : base( itemId, true )
        {
            ValidationResult = validationResult;
            ValidationTasks = validationTasks;
            // Always sets the inherited IsUndoable to false, whatever the base constructor set.
            IsUndoable = false;
            IsFinished = isFinished;
            ValidatedProgramInfo = validatedProgramInfo;
        }

        [JsonProperty]
        public List<ValidationInfoContainer> ValidationResult { get; }

        /// <summary>
        /// Get-only and without JsonProperty; on deserialization it is restored only through the
        /// validationTasks constructor parameter.
        /// </summary>
        public List<BfKey> ValidationTasks { get; }

        [JsonProperty]
        public bool IsFinished { get; set; }

        /// <summary>
        /// A public field rather than a property; Json.NET still serializes it by default.
        /// </summary>
        public ValidatedProgramInfo ValidatedProgramInfo;
    }
}
