/*
 * Holds a workflow as three keyed collections of definitions, executions and mutexes, serialised
 * as a JSON object. A reference struct in the same file names a workflow by the WORKFLOW prefix
 * and GUID text. Clone gives each collection a new dictionary but shares the element objects. The
 * reference struct converts only to and from the generic reference type and compares by the text
 * after the last colon.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
    [JsonObject]
	public class SdcWorkflow : ISdcWorkflow
	{
	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.wf:Workflow-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "Workflow";

		/// <summary>
		/// None of the three maps is JsonRequired, so input that lacks one keeps its empty initial
		/// dictionary.
		/// </summary>
		[JsonProperty("definitions")]
		public System.Collections.Generic.Dictionary<string, ISdcDefinition> Definitions { get; set; }  = new System.Collections.Generic.Dictionary<string, ISdcDefinition>();
		[JsonProperty("executions")]
		public System.Collections.Generic.Dictionary<string, ISdcProcessInstance> Executions { get; set; }  = new System.Collections.Generic.Dictionary<string, ISdcProcessInstance>();
		[JsonProperty("mutexes")]
		public System.Collections.Generic.Dictionary<string, ISdcMutex> Mutexes { get; set; }  = new System.Collections.Generic.Dictionary<string, ISdcMutex>();
		
		public virtual object Clone()
		{
			// The copies add and remove entries independently. A definition, execution or mutex
			// changed through the clone is changed in the original too, because those objects are
			// not cloned.
			return new SdcWorkflow
			{
				Definitions = Definitions.ToDictionary(entry => entry.Key, entry => entry.Value),
				Executions = Executions.ToDictionary(entry => entry.Key, entry => entry.Value),
				Mutexes = Mutexes.ToDictionary(entry => entry.Key, entry => entry.Value),
			};
		} //Clone()

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;

    } // SdcWorkflow
	
        [TypeConverter(typeof(SdcReferenceTypeConverter<SdcWorkflow__Ref>))]
		[JsonConverter(typeof(SdcReferenceJsonConverter))]
        public readonly struct SdcWorkflow__Ref : ISdc__Ref
        {
		
		    /// <summary>
		    /// The constructors write this prefix as a literal rather than through this constant.
		    /// </summary>
		    public const string Knuckle = "WORKFLOW";
			
			public string AsString { get; init; }
			
			[JsonIgnore]
			public System.Guid AsGuid // Can throw FormatException
			{
				get
				{
					return System.Guid.Parse(GuidString);
				} // get
			} // AsGuid
			
			public string GuidString
			{
				get
				{
					// For example, "WORKFLOW:abc" yields "abc". A string without a colon yields
					// itself, and AsGuid then parses the whole string.
					return AsString.Split(':').Last();
				}// get
			} // GuidString
			
			public override string ToString() => AsString;

            public static readonly System.Type TypeReferredTo = typeof(SdcWorkflow);
							
			/// <summary>
			/// The stored string passes unchanged in both directions, so a prefix other than
			/// WORKFLOW survives an explicit conversion.
			/// </summary>
			public static explicit  operator SdcWorkflow__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcWorkflow__Ref(source.AsString);
			public static implicit  operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcWorkflow__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
		
		
			public SdcWorkflow__Ref(string source)
			{
				// Input with a colon is kept as it is, while "abc" becomes "WORKFLOW:abc".
				if (source.Contains(":"))
				AsString = source;
				else
				AsString = "WORKFLOW:"+source;
			} // SdcWorkflow__Ref(string)
			
			public SdcWorkflow__Ref(System.Guid source)
			{
				AsString = "WORKFLOW:"+source.ToString();
			} // SdcWorkflow__Ref(System.Guid)
			
			/// <summary>
			/// Passes a fresh GUID to the GUID constructor, so each parameterless construction
			/// gives a distinct reference.
			/// </summary>
			public SdcWorkflow__Ref() : this(System.Guid.NewGuid()){}
			
			public static SdcWorkflow__Ref Empty = new SdcWorkflow__Ref(System.Guid.Empty);

			public static bool operator ==(SdcWorkflow__Ref lhs, SdcWorkflow__Ref rhs) 
			{
				return lhs.GuidString == rhs.GuidString;
			} // bool ==(MyType,MyType)

			public static bool operator !=(SdcWorkflow__Ref lhs, SdcWorkflow__Ref rhs)
			{
				return lhs.GuidString != rhs.GuidString;
			} // bool !=(MyType,MyType)

			public bool Equals(SdcWorkflow__Ref other)
			{
				return GuidString == other.GuidString;
			} // bool Equals()

			public override bool Equals(Object obj)
			{
			  if (obj is SdcWorkflow__Ref t)
				return Equals(t);
			  else
				return false;
			} // bool Equals()

			/// <summary>
			/// Hashes the text after the last colon only, like equality.
			/// </summary>
			public override int GetHashCode()
			{
				return GuidString.GetHashCode();
			} // int GetHashCode()

        } // SdcWorkflow__Ref

} // namespace
