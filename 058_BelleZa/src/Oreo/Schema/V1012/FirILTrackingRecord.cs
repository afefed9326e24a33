/*
 * Defines tracking records for a machine assembly's requests, step lists, receives and sends, each
 * a subclass of one abstract base. The base holds the machine assembly reference, a request number
 * and a UTC creation time. Each subclass returns a fixed SdcJsonType string naming itself and adds
 * the ids and text its event needs, such as a step list id, receive id, channel, result or reason.
 * Each subclass has a one-argument constructor that sets only the machine assembly reference,
 * leaving the other fields at their defaults, and a full constructor that sets all of its fields.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace Oreo.Schema.V1012
{
    public abstract class FirILTrackingRecord : ISdcSerializable
    {
        /// <summary>
        /// Protected, so only subclasses can create records.
        /// </summary>
        protected FirILTrackingRecord()
        {

        }

        /// <summary>
        /// Each subclass overrides this with the full name of its own type, written as a fixed
        /// string.
        /// </summary>
        public abstract String SdcJsonType { get; }

        public SdcMachineAssembly__Ref MachineAssemblyRef { get; set; }

        /// <summary>
        /// Stays 0 when a record is built with the one-argument constructor.
        /// </summary>
        public Int32 RequestId { get; set; }

        /// <summary>
        /// Set once at construction, in UTC, so records built with either constructor get a time;
        /// the setter can replace it.
        /// </summary>
        public DateTime Timestamp { get; set; } = DateTime.UtcNow;
    }

    #region FirIL Requests

    #region FirIL Request State Change Record Types
    /// <summary>
    /// Records the creation of a request, with its number and name. The one-argument constructor
    /// leaves RequestId at 0 and Name null.
    /// </summary>
    public class FirILRequestCreateRecord : FirILTrackingRecord
    {
        public FirILRequestCreateRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILRequestCreateRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, String name)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            Name = name;
        }

        public String Name { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILRequestCreateRecord";
    }

    /// <summary>
    /// Records that a request finished. Result is free text passed in by the caller.
    /// </summary>
    public class FirILRequestCompleteRecord : FirILTrackingRecord
    {
        public FirILRequestCompleteRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILRequestCompleteRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, String result)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            Result = result;
        }

        public String Result { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILRequestCompleteRecord";
    }

    /// <summary>
    /// Records that a request started executing. It carries only the base fields.
    /// </summary>
    public class FirILRequestExecutingRecord : FirILTrackingRecord
    {
        public FirILRequestExecutingRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILRequestExecutingRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
        }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILRequestExecutingRecord";
    }

    /// <summary>
    /// Records that a request was processed, with only the base fields.
    /// </summary>
    public class FirILRequestProcessedRecord : FirILTrackingRecord
    {
        public FirILRequestProcessedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILRequestProcessedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
        }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILRequestProcessedRecord";
    }

    /// <summary>
    /// Records that a request was cancelled, with a free-text Reason.
    /// </summary>
    public class FirILRequestCanceledRecord : FirILTrackingRecord
    {
        public FirILRequestCanceledRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILRequestCanceledRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, String reason)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            Reason = reason;
        }

        public String Reason { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILRequestCanceledRecord";
    }
    #endregion

    #endregion

    #region FirIL StepLists (may be Requests or SubStepLists)

    #region FirIL StepList State Change Record Types

    /// <summary>
    /// Records the creation of a step list within a request, with its id and name.
    /// </summary>
    public class FirILStepListCreateRecord : FirILTrackingRecord
    {
        public FirILStepListCreateRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListCreateRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, String steplistname)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            StepListName = steplistname;
        }

        /// <summary>
        /// StepListId is declared separately on each step list record, not on the base, so reading
        /// it requires the concrete type.
        /// </summary>
        public Int32 StepListId { get; set; }

        public string StepListName { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListCreateRecord";
    }

    /// <summary>
    /// Records a step list created inside another step list. It has ParentStepListId and
    /// ChildStepListId instead of a single StepListId.
    /// </summary>
    public class FirILSubStepListCreateRecord : FirILTrackingRecord
    {
        public FirILSubStepListCreateRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILSubStepListCreateRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 parentsteplistid, Int32 childsteplistid, String steplistname)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            ParentStepListId = parentsteplistid;
            ChildStepListId = childsteplistid;
            StepListName = steplistname;
        }

        public Int32 ParentStepListId { get; set; }

        public Int32 ChildStepListId { get; set; }

        public string StepListName { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILSubStepListCreateRecord";
    }

    /// <summary>
    /// Records that a step list was processed, identified by request and step list id.
    /// </summary>
    public class FirILStepListProcessedRecord : FirILTrackingRecord
    {
        public FirILStepListProcessedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListProcessedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
        }

        public Int32 StepListId { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListProcessedRecord";
    }

    /// <summary>
    /// Records that a step list finished, with a free-text Result.
    /// </summary>
    public class FirILStepListCompleteRecord : FirILTrackingRecord
    {
        public FirILStepListCompleteRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListCompleteRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, String result)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            Result = result;
        }

        public Int32 StepListId { get; set; }

        public String Result { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListCompleteRecord";
    }

    /// <summary>
    /// Records that a step list started executing.
    /// </summary>
    public class FirILStepListExecutingRecord : FirILTrackingRecord
    {
        public FirILStepListExecutingRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListExecutingRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
        }

        public Int32 StepListId { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListExecutingRecord";
    }

    /// <summary>
    /// Records that a step list was cancelled, with a free-text Reason.
    /// </summary>
    public class FirILStepListCanceledRecord : FirILTrackingRecord
    {
        public FirILStepListCanceledRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListCanceledRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, String reason)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            Reason = reason;
        }

        public Int32 StepListId { get; set; }

        public String Reason { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListCanceledRecord";
    }

    /// <summary>
    /// Records that a step list is being processed. Its fields are the same as the Processed
    /// record; only the type name differs.
    /// </summary>
    public class FirILStepListProcessingRecord : FirILTrackingRecord
    {
        public FirILStepListProcessingRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListProcessingRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
        }

        public Int32 StepListId { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListProcessingRecord";
    }

    /// <summary>
    /// Records that a step list was queued.
    /// </summary>
    public class FirILStepListQueuedRecord : FirILTrackingRecord
    {
        public FirILStepListQueuedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListQueuedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
        }

        public Int32 StepListId { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListQueuedRecord";
    }

    #endregion

    #endregion

    #region FirIL Receive State Change Record Types

    /// <summary>
    /// Records the creation of a receive, identified by request, step list and receive id.
    /// </summary>
    public class FirILReceiveCreatedRecord : FirILTrackingRecord
    {
        public FirILReceiveCreatedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILReceiveCreatedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, Int32 receiveid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            ReceiveId = receiveid;
        }

        public Int32 StepListId { get; set; }

        public Int32 ReceiveId { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILReceiveCreatedRecord";
    }

    /// <summary>
    /// Records that a receive was queued on a named channel.
    /// </summary>
    public class FirILReceiveQueuedRecord : FirILTrackingRecord
    {
        public FirILReceiveQueuedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILReceiveQueuedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, Int32 receiveid, String channel)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            ReceiveId = receiveid;
            Channel = channel;
        }

        public Int32 StepListId { get; set; }

        public Int32 ReceiveId { get; set; }

        public String Channel { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILReceiveQueuedRecord";
    }

    /// <summary>
    /// Records the arrival of data for a receive, with its channel and raw body bytes.
    /// </summary>
    public class FirILReceiveReceivedRecord : FirILTrackingRecord
    {
        public FirILReceiveReceivedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILReceiveReceivedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, Int32 receiveid, String channel, byte[] body)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            ReceiveId = receiveid;
            Channel = channel;
            // Stores the caller's array itself, not a copy, so later changes to that array show in
            // the record.
            Body = body;
        }

        public Int32 StepListId { get; set; }

        public Int32 ReceiveId { get; set; }

        public String Channel { get; set; }

        public byte[] Body { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILReceiveReceivedRecord";
    }

    /// <summary>
    /// Records that a receive was cancelled. It has no reason field, unlike the other cancel
    /// records.
    /// </summary>
    public class FirILReceiveCanceledRecord : FirILTrackingRecord
    {
        public FirILReceiveCanceledRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILReceiveCanceledRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, Int32 receiveid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            ReceiveId = receiveid;
        }

        public Int32 StepListId { get; set; }

        public Int32 ReceiveId { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILReceiveCanceledRecord";
    }

    #endregion

    #region FirIL Send State Change Record Types

    /// <summary>
    /// Records that a send was queued on a channel within a step list. It has no send id, unlike
    /// the receive records.
    /// </summary>
    public class FirILSendQueuedRecord : FirILTrackingRecord
    {
        public FirILSendQueuedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILSendQueuedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, String channel)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            Channel = channel;
        }

        public Int32 StepListId { get; set; }

        public String Channel { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILSendQueuedRecord";
    }

    /// <summary>
    /// Records that the queued sends of a step list were flushed.
    /// </summary>
    public class FirILSendsFlushedRecord : FirILTrackingRecord
    {
        public FirILSendsFlushedRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILSendsFlushedRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
        }

        public Int32 StepListId { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILSendsFlushedRecord";
    }

    #endregion

    #region FirIL Error State Change Record Types

    /// <summary>
    /// Records that a step list stalled, with a free-text Reason.
    /// </summary>
    public class FirILStepListStalledRecord : FirILTrackingRecord
    {
        public FirILStepListStalledRecord(SdcMachineAssembly__Ref machineAssemblyRef)
        {
            MachineAssemblyRef = machineAssemblyRef;
        }

        public FirILStepListStalledRecord(SdcMachineAssembly__Ref machineAssemblyRef, Int32 requestId, Int32 steplistid, String reason)
        {
            MachineAssemblyRef = machineAssemblyRef;
            RequestId = requestId;
            StepListId = steplistid;
            Reason = reason;
        }

        public Int32 StepListId { get; set; }

        public String Reason { get; set; }

        public override String SdcJsonType => "Oreo.Schema.V1012.FirILStepListStalledRecord";
    }

    #endregion
}
