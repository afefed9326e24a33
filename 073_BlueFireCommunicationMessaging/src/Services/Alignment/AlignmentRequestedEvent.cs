using LanreFen.BlueFire.Core.Data;
using BlueFire.Core.Data.Alignments;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;

namespace BlueFire.Communication.Messaging.Services.Alignment
{
    /// <summary>
    /// Alignment request event
    /// </summary>
    [Serializable]
    public class AlignmentRequestedEvent : ServiceEvent
    {
        /// <summary>
        /// The item being aligned
        /// </summary>
        public BfKey ObjectToAlign { get; set; }

        /// <summary>
        ///  List of constraints
        /// </summary>
        public List<AlignmentConstraint> Constraints { get; set; }

        /// <summary>
        ///  If single constraint mode.
        /// </summary>
        public bool SingleConstraint { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        [JsonConstructor]
        public AlignmentRequestedEvent(BfKey objectToAlign, bool singleConstraint, params AlignmentConstraint[] constraints)
        {
            ObjectToAlign = objectToAlign;
            // Copies the params array into a new list, so later changes to the caller's array do
            // not reach Constraints. A call with no constraints gives an empty list, not null.
            Constraints = constraints.ToList();
            SingleConstraint = singleConstraint;
        }
    }
}
