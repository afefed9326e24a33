/*
 * Defines serialisable workflow execution records (a process instance, its log entries and a
 * mutex), plus one typed reference struct per record kind. Each reference struct wraps a string of
 * the form PREFIX:id. It builds that string from a Guid or from a bare or already-prefixed string,
 * and compares references only by the text after the last colon. Implicit conversions widen a
 * narrower reference to SdcExecution__Ref, SdcExecutable__Ref or Sdc__Ref, and explicit ones
 * narrow back, in each case by handing the source's AsString to the target's constructor. The
 * record classes map properties to JSON names through Newtonsoft attributes, and their Clone
 * methods put collections into new containers while cloning any date values.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;


namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
    #nullable enable

    /// <summary>
    /// Value-type handle to an SdcExecutionGeneric. The attributes send type-descriptor and
    /// Newtonsoft conversion of this struct to the shared reference converters rather than default
    /// struct handling.
    /// </summary>
    [TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcExecutionGeneric__Ref>))]
    [JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcExecutionGeneric__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>
        /// Same text as the prefix the constructors write before the colon.
        /// </summary>
        public const string Knuckle="EXECUTIONGENERIC";
        /// <summary>
        /// Names the concrete class; the broader SdcExecution__Ref instead names the interface
        /// ISdcExecution.
        /// </summary>
        public static readonly System.Type TypeReferredTo=typeof(SdcExecutionGeneric);
        /// <summary>
        /// Narrowing is explicit because no check is made that the source really refers to a
        /// generic execution. The source string already contains a colon, so it is kept as is,
        /// prefix included.
        /// </summary>
        public static explicit operator SdcExecutionGeneric__Ref(SdcExecution__Ref source){
            return new SdcExecutionGeneric__Ref(source.AsString);
        }
        /// <summary>
        /// Widening is implicit, but the prefix is not rewritten. A value "EXECUTIONGENERIC:x"
        /// becomes an SdcExecution__Ref whose AsString is still "EXECUTIONGENERIC:x". It still
        /// equals SdcExecution__Ref "EXECUTION:x" because equality looks only at the part after the
        /// colon.
        /// </summary>
        public static implicit operator SdcExecution__Ref(SdcExecutionGeneric__Ref source){
            return new SdcExecution__Ref(source.AsString);
        }
        public static explicit operator SdcExecutionGeneric__Ref(SdcExecutable__Ref source){
            return new SdcExecutionGeneric__Ref(source.AsString);
        }
        public static implicit operator SdcExecutable__Ref(SdcExecutionGeneric__Ref source){
            return new SdcExecutable__Ref(source.AsString);
        }
        public static explicit operator SdcExecutionGeneric__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source){
            return new SdcExecutionGeneric__Ref(source.AsString);
        }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcExecutionGeneric__Ref source){
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// A null value throws NullReferenceException at the Contains call. An empty string becomes
        /// just the prefix and colon.
        /// </summary>
        public SdcExecutionGeneric__Ref(string value)
        {
            // Any colon counts as already prefixed, even a foreign prefix, so "MUTEX:abc" is
            // stored unchanged here. A bare "abc" becomes "EXECUTIONGENERIC:abc".
            if(value.Contains(":"))
            {
                AsString=value;
            }
            else
            {
                AsString=$"EXECUTIONGENERIC:{value}";
            }
    
        }
        /// <summary>
        /// Guid.ToString() uses the hyphenated lowercase "D" format, so GuidString later parses
        /// back with Guid.Parse.
        /// </summary>
        public SdcExecutionGeneric__Ref(System.Guid source)
        {
            AsString=$"EXECUTIONGENERIC:{source.ToString()}";
        }
        /// <summary>
        /// Each call draws a fresh Guid. default(SdcExecutionGeneric__Ref) and new array elements
        /// skip this constructor and leave AsString null, so GuidString would then throw.
        /// </summary>
        public SdcExecutionGeneric__Ref():this(System.Guid.NewGuid()){}
        public string AsString{ get; init; }
        /// <summary>
        /// Throws FormatException when the text after the last colon is not a Guid, for example a
        /// reference built from the bare string "abc". It is left out of JSON so only AsString is
        /// written.
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid{ get{ return System.Guid.Parse(GuidString); } }
        /// <summary>
        /// Takes the segment after the last colon: "A:B:c" gives "c", and a string with no colon is
        /// returned whole.
        /// </summary>
        public string GuidString{ get{ return AsString.Split(':').Last();}}
        public override string ToString(){ return AsString; }
        /// <summary>
        /// Ordinal, case-sensitive comparison of the id text only. Two references with different
        /// prefixes but the same tail compare equal, while the same Guid written in upper and lower
        /// case does not.
        /// </summary>
        public static bool operator == (SdcExecutionGeneric__Ref lhs, SdcExecutionGeneric__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator != (SdcExecutionGeneric__Ref lhs, SdcExecutionGeneric__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcExecutionGeneric__Ref other) => GuidString == other.GuidString;
        /// <summary>
        /// Returns false for any other type, including a boxed SdcExecution__Ref holding the same
        /// id. Cross-type equality therefore needs an explicit conversion first.
        /// </summary>
        public override bool Equals(object? obj)
        { 
            if (obj is SdcExecutionGeneric__Ref)
            {
                var other = (SdcExecutionGeneric__Ref)obj;
                return Equals(other);
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// Hashes the same text that equality compares, keeping dictionary lookups consistent with
        /// ==. String hashes are randomised per process in .NET Core, so this value is not stable
        /// across runs.
        /// </summary>
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Shared sentinel built from Guid.Empty. A fresh reference from the parameterless
        /// constructor is never equal to it unless NewGuid returns Guid.Empty.
        /// </summary>
        public static SdcExecutionGeneric__Ref Empty = new SdcExecutionGeneric__Ref(System.Guid.Empty);
    }

    /// <summary>
    /// One log entry attached to a process instance, with the source file, function, line number,
    /// level and message of the logging call.
    /// </summary>
    [JsonObject]
    public class SdcExecutionLog : ISdcExecutionLog
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.wf:ExecutionLog-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "ExecutionLog";
        public SdcExecutionLog() {}
        /// <summary>
        /// With Required.Always, deserialising JSON that lacks "created" or gives it null makes
        /// Newtonsoft throw, and so does serialising with Created set to null. The same holds for
        /// every property marked this way below.
        /// </summary>
        [JsonProperty("created",Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Created{ get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();
        [JsonProperty("type",Required=Newtonsoft.Json.Required.Always)]
        public string Type{ get; set; } = "";
        [JsonProperty("levelname",Required=Newtonsoft.Json.Required.Always)]
        public string Levelname{ get; set; } = "";
        [JsonProperty("lineno",Required=Newtonsoft.Json.Required.Always)]
        public int Lineno{ get; set; }
        [JsonProperty("message",Required=Newtonsoft.Json.Required.Always)]
        public string Message{ get; set; } = "";
        [JsonProperty("filename",Required=Newtonsoft.Json.Required.Always)]
        public string Filename{ get; set; } = "";
        [JsonProperty("funcName",Required=Newtonsoft.Json.Required.Always)]
        public string FuncName{ get; set; } = "";
        [JsonIgnore]
        public string SdcJsonType{ get{ return SdcStaticJsonType; } }
        /// <summary>
        /// Created is deep-copied through its own Clone and cast back to the interface. The strings
        /// can be shared because they are immutable, and Lineno is copied by value.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcExecutionLog
            {
                Created=(BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)Created.Clone(),
                Type=Type,
                Levelname=Levelname,
                Lineno=Lineno,
                Message=Message,
                Filename=Filename,
                FuncName=FuncName
            };
        }
    }

    /// <summary>
    /// Handle to an SdcExecutionLog. It converts only to and from the general Sdc__Ref, not to the
    /// execution or executable references.
    /// </summary>
    [TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcExecutionLog__Ref>))]
    [JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcExecutionLog__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle="EXECUTIONLOG";
        public static readonly System.Type TypeReferredTo=typeof(SdcExecutionLog);
        public static explicit operator SdcExecutionLog__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source){
            return new SdcExecutionLog__Ref(source.AsString);
        }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcExecutionLog__Ref source){
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }
        /// <summary>
        /// Same rule as the other references: a string containing a colon is kept whole, anything
        /// else gets "EXECUTIONLOG:" in front.
        /// </summary>
        public SdcExecutionLog__Ref(string value)
        {
            if(value.Contains(":"))
            {
                AsString=value;
            }
            else
            {
                AsString=$"EXECUTIONLOG:{value}";
            }
    
        }
        public SdcExecutionLog__Ref(System.Guid source)
        {
            AsString=$"EXECUTIONLOG:{source.ToString()}";
        }
        /// <summary>
        /// Yields a new random id per call; default(SdcExecutionLog__Ref) still has a null
        /// AsString.
        /// </summary>
        public SdcExecutionLog__Ref():this(System.Guid.NewGuid()){}
        public string AsString{ get; init; }
        [JsonIgnore]
        public System.Guid AsGuid{ get{ return System.Guid.Parse(GuidString); } }
        public string GuidString{ get{ return AsString.Split(':').Last();}}
        public override string ToString(){ return AsString; }
        public static bool operator == (SdcExecutionLog__Ref lhs, SdcExecutionLog__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator != (SdcExecutionLog__Ref lhs, SdcExecutionLog__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcExecutionLog__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        { 
            if (obj is SdcExecutionLog__Ref)
            {
                var other = (SdcExecutionLog__Ref)obj;
                return Equals(other);
            }
            else
            {
                return false;
            }
        }
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcExecutionLog__Ref Empty = new SdcExecutionLog__Ref(System.Guid.Empty);
    }

    /// <summary>
    /// Handle for any execution. SdcExecutionGeneric__Ref widens into it, and it in turn widens to
    /// SdcExecutable__Ref and Sdc__Ref.
    /// </summary>
    [TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcExecution__Ref>))]
    [JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcExecution__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle="EXECUTION";
        /// <summary>
        /// Refers to the interface, so a referenced object may be any ISdcExecution implementation.
        /// </summary>
        public static readonly System.Type TypeReferredTo=typeof(ISdcExecution);
        /// <summary>
        /// Explicit because an executable reference need not point at an execution; the string
        /// passes through without a prefix check.
        /// </summary>
        public static explicit operator SdcExecution__Ref(SdcExecutable__Ref source){
            return new SdcExecution__Ref(source.AsString);
        }
        public static implicit operator SdcExecutable__Ref(SdcExecution__Ref source){
            return new SdcExecutable__Ref(source.AsString);
        }
        public static explicit operator SdcExecution__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source){
            return new SdcExecution__Ref(source.AsString);
        }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcExecution__Ref source){
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }
        public SdcExecution__Ref(string value)
        {
            if(value.Contains(":"))
            {
                AsString=value;
            }
            else
            {
                AsString=$"EXECUTION:{value}";
            }
    
        }
        public SdcExecution__Ref(System.Guid source)
        {
            AsString=$"EXECUTION:{source.ToString()}";
        }
        public SdcExecution__Ref():this(System.Guid.NewGuid()){}
        public string AsString{ get; init; }
        [JsonIgnore]
        public System.Guid AsGuid{ get{ return System.Guid.Parse(GuidString); } }
        public string GuidString{ get{ return AsString.Split(':').Last();}}
        public override string ToString(){ return AsString; }
        public static bool operator == (SdcExecution__Ref lhs, SdcExecution__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator != (SdcExecution__Ref lhs, SdcExecution__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcExecution__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        { 
            if (obj is SdcExecution__Ref)
            {
                var other = (SdcExecution__Ref)obj;
                return Equals(other);
            }
            else
            {
                return false;
            }
        }
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Equal to the Empty sentinels of the other reference types after conversion, since all of
        /// them compare only the id text built from Guid.Empty.
        /// </summary>
        public static SdcExecution__Ref Empty = new SdcExecution__Ref(System.Guid.Empty);
    }

    /// <summary>
    /// Record that holds a list of connection strings under a single object.
    /// </summary>
    [JsonObject]
    public class SdcMutex : ISdcMutex
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.wf:Mutex-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Mutex";
        public SdcMutex() {}
        /// <summary>
        /// NullValueHandling.Ignore leaves out a null list when writing. When reading it skips an
        /// explicit null, so the initialised empty list stays in place.
        /// </summary>
        [JsonProperty("connections",NullValueHandling = NullValueHandling.Ignore)]
        public System.Collections.Generic.List<string> Connections{ get; set; } = new System.Collections.Generic.List<string>();
        [JsonIgnore]
        public string SdcJsonType{ get{ return SdcStaticJsonType; } }
        /// <summary>
        /// The new list holds the same strings, and adding to or removing from either list does not
        /// affect the other.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcMutex
            {
                Connections=System.Linq.Enumerable.ToList(Connections)
            };
        }
    }

    /// <summary>
    /// Handle to an SdcMutex, convertible only to and from Sdc__Ref.
    /// </summary>
    [TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcMutex__Ref>))]
    [JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcMutex__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle="MUTEX";
        public static readonly System.Type TypeReferredTo=typeof(SdcMutex);
        public static explicit operator SdcMutex__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source){
            return new SdcMutex__Ref(source.AsString);
        }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMutex__Ref source){
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }
        public SdcMutex__Ref(string value)
        {
            if(value.Contains(":"))
            {
                AsString=value;
            }
            else
            {
                AsString=$"MUTEX:{value}";
            }
    
        }
        public SdcMutex__Ref(System.Guid source)
        {
            AsString=$"MUTEX:{source.ToString()}";
        }
        public SdcMutex__Ref():this(System.Guid.NewGuid()){}
        public string AsString{ get; init; }
        [JsonIgnore]
        public System.Guid AsGuid{ get{ return System.Guid.Parse(GuidString); } }
        public string GuidString{ get{ return AsString.Split(':').Last();}}
        public override string ToString(){ return AsString; }
        public static bool operator == (SdcMutex__Ref lhs, SdcMutex__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator != (SdcMutex__Ref lhs, SdcMutex__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcMutex__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        { 
            if (obj is SdcMutex__Ref)
            {
                var other = (SdcMutex__Ref)obj;
                return Equals(other);
            }
            else
            {
                return false;
            }
        }
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcMutex__Ref Empty = new SdcMutex__Ref(System.Guid.Empty);
    }

    /// <summary>
    /// Record of one run of a process definition: its named inputs and outputs, the executions it
    /// spawned, timing, owner, status and collected logs.
    /// </summary>
    [JsonObject]
    public class SdcProcessInstanceGeneric : ISdcProcessInstanceGeneric
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.wf:ProcessInstanceGeneric-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "ProcessInstanceGeneric";
        public SdcProcessInstanceGeneric() {}
        /// <summary>
        /// Keys are input names and values are untyped references. A missing "inputs" key keeps the
        /// empty dictionary set here.
        /// </summary>
        [JsonProperty("inputs")]
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref> Inputs{ get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref>();
        [JsonProperty("outputs")]
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref> Outputs{ get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref>();
        /// <summary>
        /// Required, and it starts as the Empty reference of SdcDefinitionProcess__Ref, so a newly
        /// constructed instance points at no real definition until one is assigned.
        /// </summary>
        [JsonProperty("definition",Required=Newtonsoft.Json.Required.Always)]
        public SdcDefinitionProcess__Ref Definition{ get; set; } = SdcDefinitionProcess__Ref.Empty;
        /// <summary>
        /// Holds the execution objects themselves, not references to them, typed by interface.
        /// </summary>
        [JsonProperty("executions",NullValueHandling = NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcExecution> Executions{ get; set; } = new System.Collections.Generic.List<ISdcExecution>();
        [JsonProperty("start",Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Start{ get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();
        [JsonProperty("end",Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime End{ get; set; } = new BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime();
        [JsonProperty("owner",Required=Newtonsoft.Json.Required.Always)]
        public string Owner{ get; set; } = "";
        /// <summary>
        /// Nullable and not required. When "status" is absent from the JSON the Created default
        /// stays.
        /// </summary>
        [JsonProperty("status")]
        public SdcEnum_Status__SdcExecutable? Status{ get; set; } = SdcEnum_Status__SdcExecutable.Created;
        [JsonProperty("subStatus",Required=Newtonsoft.Json.Required.Always)]
        public string SubStatus{ get; set; } = "";
        [JsonProperty("correlationId",Required=Newtonsoft.Json.Required.Always)]
        public string CorrelationId{ get; set; } = "";
        [JsonProperty("logs",NullValueHandling = NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcExecutionLog> Logs{ get; set; } = new System.Collections.Generic.List<ISdcExecutionLog>();
        [JsonIgnore]
        public string SdcJsonType{ get{ return SdcStaticJsonType; } }
        /// <summary>
        /// Inputs, Outputs, Executions and Logs get new containers, but the execution and log
        /// objects inside them are shared with the original, so changing one entry's fields shows
        /// in both. Start and End are cloned, and Definition and Status are assigned directly.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcProcessInstanceGeneric
            {
                Inputs=System.Linq.Enumerable.ToDictionary(Inputs, entry=> entry.Key, entry=> entry.Value),
                Outputs=System.Linq.Enumerable.ToDictionary(Outputs, entry=> entry.Key, entry=> entry.Value),
                Definition=Definition,
                Executions=System.Linq.Enumerable.ToList(Executions),
                Start=(BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)Start.Clone(),
                End=(BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)End.Clone(),
                Owner=Owner,
                Status=Status,
                SubStatus=SubStatus,
                CorrelationId=CorrelationId,
                Logs=System.Linq.Enumerable.ToList(Logs)
            };
        }
    }

    [TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcProcessInstanceGeneric__Ref>))]
    [JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcProcessInstanceGeneric__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle="PROCESSINSTANCEGENERIC";
        public static readonly System.Type TypeReferredTo=typeof(SdcProcessInstanceGeneric);
        /// <summary>
        /// Narrowing from the process-instance reference is explicit. Widening back is implicit and
        /// keeps the "PROCESSINSTANCEGENERIC:" prefix in the string.
        /// </summary>
        public static explicit operator SdcProcessInstanceGeneric__Ref(SdcProcessInstance__Ref source){
            return new SdcProcessInstanceGeneric__Ref(source.AsString);
        }
        public static implicit operator SdcProcessInstance__Ref(SdcProcessInstanceGeneric__Ref source){
            return new SdcProcessInstance__Ref(source.AsString);
        }
        /// <summary>
        /// Lets a generic process instance reference skip the intermediate SdcProcessInstance__Ref
        /// and convert straight to or from an executable reference.
        /// </summary>
        public static explicit operator SdcProcessInstanceGeneric__Ref(SdcExecutable__Ref source){
            return new SdcProcessInstanceGeneric__Ref(source.AsString);
        }
        public static implicit operator SdcExecutable__Ref(SdcProcessInstanceGeneric__Ref source){
            return new SdcExecutable__Ref(source.AsString);
        }
        public static explicit operator SdcProcessInstanceGeneric__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source){
            return new SdcProcessInstanceGeneric__Ref(source.AsString);
        }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcProcessInstanceGeneric__Ref source){
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }
        public SdcProcessInstanceGeneric__Ref(string value)
        {
            if(value.Contains(":"))
            {
                AsString=value;
            }
            else
            {
                AsString=$"PROCESSINSTANCEGENERIC:{value}";
            }
    
        }
        public SdcProcessInstanceGeneric__Ref(System.Guid source)
        {
            AsString=$"PROCESSINSTANCEGENERIC:{source.ToString()}";
        }
        public SdcProcessInstanceGeneric__Ref():this(System.Guid.NewGuid()){}
        public string AsString{ get; init; }
        [JsonIgnore]
        public System.Guid AsGuid{ get{ return System.Guid.Parse(GuidString); } }
        public string GuidString{ get{ return AsString.Split(':').Last();}}
        public override string ToString(){ return AsString; }
        public static bool operator == (SdcProcessInstanceGeneric__Ref lhs, SdcProcessInstanceGeneric__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator != (SdcProcessInstanceGeneric__Ref lhs, SdcProcessInstanceGeneric__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcProcessInstanceGeneric__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        { 
            if (obj is SdcProcessInstanceGeneric__Ref)
            {
                var other = (SdcProcessInstanceGeneric__Ref)obj;
                return Equals(other);
            }
            else
            {
                return false;
            }
        }
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcProcessInstanceGeneric__Ref Empty = new SdcProcessInstanceGeneric__Ref(System.Guid.Empty);
    }

    /// <summary>
    /// Handle for any process instance, the broader counterpart of SdcProcessInstanceGeneric__Ref.
    /// </summary>
    [TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcProcessInstance__Ref>))]
    [JsonConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
    public readonly struct SdcProcessInstance__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        public const string Knuckle="PROCESSINSTANCE";
        /// <summary>
        /// Like SdcExecution__Ref, it targets an interface rather than a concrete class.
        /// </summary>
        public static readonly System.Type TypeReferredTo=typeof(ISdcProcessInstance);
        public static explicit operator SdcProcessInstance__Ref(SdcExecutable__Ref source){
            return new SdcProcessInstance__Ref(source.AsString);
        }
        public static implicit operator SdcExecutable__Ref(SdcProcessInstance__Ref source){
            return new SdcExecutable__Ref(source.AsString);
        }
        public static explicit operator SdcProcessInstance__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source){
            return new SdcProcessInstance__Ref(source.AsString);
        }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcProcessInstance__Ref source){
            return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
        }
        public SdcProcessInstance__Ref(string value)
        {
            if(value.Contains(":"))
            {
                AsString=value;
            }
            else
            {
                AsString=$"PROCESSINSTANCE:{value}";
            }
    
        }
        public SdcProcessInstance__Ref(System.Guid source)
        {
            AsString=$"PROCESSINSTANCE:{source.ToString()}";
        }
        public SdcProcessInstance__Ref():this(System.Guid.NewGuid()){}
        public string AsString{ get; init; }
        [JsonIgnore]
        public System.Guid AsGuid{ get{ return System.Guid.Parse(GuidString); } }
        public string GuidString{ get{ return AsString.Split(':').Last();}}
        public override string ToString(){ return AsString; }
        public static bool operator == (SdcProcessInstance__Ref lhs, SdcProcessInstance__Ref rhs) => (lhs.GuidString == rhs.GuidString);
        public static bool operator != (SdcProcessInstance__Ref lhs, SdcProcessInstance__Ref rhs) => (lhs.GuidString != rhs.GuidString);
        public bool Equals(SdcProcessInstance__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        { 
            if (obj is SdcProcessInstance__Ref)
            {
                var other = (SdcProcessInstance__Ref)obj;
                return Equals(other);
            }
            else
            {
                return false;
            }
        }
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Built once from Guid.Empty and shared.
        /// </summary>
        public static SdcProcessInstance__Ref Empty = new SdcProcessInstance__Ref(System.Guid.Empty);
    }


}
