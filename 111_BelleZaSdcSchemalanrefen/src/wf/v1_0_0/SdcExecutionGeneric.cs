/*
 * Models one workflow execution record. It holds named input and output references, the process
 * definition it ran, start and end times, an owner, status and sub-status, a correlation id and a
 * list of log entries. Defaults give empty collections, the Empty definition reference, new
 * SdcDateTime values, empty strings and a Created status.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0;

// Entity type 'lanrefen.wf:ExecutionGeneric-1.0.0'
[JsonObject]
public class SdcExecutionGeneric 
    : ISdcExecutionGeneric
{    
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.wf:ExecutionGeneric-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ExecutionGeneric";

    // Dictionary instance variable 'inputs'
    [JsonProperty("inputs")]
    public Dictionary<string, Sdc__Ref> Inputs { get; set; } = new();

    // Dictionary instance variable 'outputs'
    [JsonProperty("outputs")]
    public Dictionary<string, Sdc__Ref> Outputs { get; set; } = new();

    // Reference instance variable 'definition'
    [JsonRequired]
    [JsonProperty("definition")]
    public SdcDefinitionProcess__Ref Definition { get; set; } = SdcDefinitionProcess__Ref.Empty;

    // Model instance variable 'start'
    [JsonRequired]
    [JsonProperty("start")]
    public ISdcDateTime Start { get; set; } = new SdcDateTime();
  
    // Model instance variable 'end'
    [JsonRequired]
    [JsonProperty("end")]
    public ISdcDateTime End { get; set; } = new SdcDateTime();

    // String instance variable 'owner'
    [JsonRequired]
    [JsonProperty("owner")]
    public string Owner { get; set; } = "";

    // Enumerated instance variable 'status'
    [JsonProperty("status")]
    public SdcEnum_Status__SdcExecutable? Status { get; set; } = SdcEnum_Status__SdcExecutable.Created;

    // String instance variable 'subStatus'
    [JsonRequired]
    [JsonProperty("subStatus")]
    public string SubStatus { get; set; } = "";

    // String instance variable 'correlationId'
    [JsonRequired]
    [JsonProperty("correlationId")]
    public string CorrelationId { get; set; } = "";

    // List instance variable 'logs'
    [JsonProperty("logs", NullValueHandling = NullValueHandling.Include)]
    public List<ISdcExecutionLog>? Logs { get; set; } = new();
    
    public SdcExecutionGeneric() {}

    /// <summary>
    /// Produces a copy whose dictionaries and log list are new containers holding the same entries.
    /// Adding or removing keys or items in the copy leaves the source alone, but the referenced log
    /// objects are shared. Start and End are copied through their own Clone.
    /// </summary>
    public virtual object Clone()
    {
        // A null Logs stays null instead of becoming an empty list.
        return new SdcExecutionGeneric()
        {
            Inputs = Inputs.ToDictionary(entry => entry.Key, entry => entry.Value),
            Outputs = Outputs.ToDictionary(entry => entry.Key, entry => entry.Value),
            Definition = Definition,
            Start = (ISdcDateTime)Start.Clone(),
            End = (ISdcDateTime)End.Clone(),
            Owner = Owner,
            Status = Status,
            SubStatus = SubStatus,
            CorrelationId = CorrelationId,
            Logs = Logs != null ? Logs.ToList() : null,
        };
    }

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;    
    
}
