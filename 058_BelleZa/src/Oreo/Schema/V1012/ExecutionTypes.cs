// Enums that the execution request and transport description are typed with, but that no file
// holds. The states follow the FirIL tracking records (created, queued, executing, processed,
// complete, canceled).
namespace Oreo.Schema.V1012
{
    /// <summary>The command last sent for an execution request. No member of it is named anywhere in the code; values pass through as numbers.</summary>
    public enum CommandType { }

    /// <summary>Where an execution request stands.</summary>
    public enum ExecutionRequestStatus
    {
        Created,
        Queued,
        Executing,
        Processed,
        Complete,
        Canceled,
    }

    /// <summary>The kind of link a transport uses. No member of it is named anywhere in the code; values pass through as numbers.</summary>
    public enum TransportDescriptionType { }
}
