/*
 * Holds the general reference to a measurement instruction as a prefix:id string. It uses the same
 * construction, id extraction and id-only equality as the specific instruction references, and
 * converts to and from the base reference.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	using System;
	using System.Linq;
	using System.ComponentModel;
	
	using Newtonsoft.Json;
	
	using BelleZa.SdcSchema.lanrefen.generated;
	
	/// <summary>
	/// Direct mapping of SdcMetILInstruction__Ref
	/// Interface: ISdc__Ref
	/// 
	/// Defines a measurement instruction to be executed by a mover and probe.
	/// 
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMetILInstruction__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcMetILInstruction__Ref : ISdc__Ref
	{
		public static explicit operator SdcMetILInstruction__Ref(Sdc__Ref source) { return new SdcMetILInstruction__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcMetILInstruction__Ref source) { return new Sdc__Ref(source.AsString); }
		
		public static readonly Type TypeReferredTo = typeof(ISdcMetILInstruction);
		public const string Knuckle = "METILINSTRUCTION";
		
		public SdcMetILInstruction__Ref(string value)
		{
			// A colon marks the value as already prefixed, and it is stored unchanged, so
			// references from the specific instruction types pass through with their own prefixes.
			if (value.Contains(":"))
			{
				AsString = value;
				return;
			}
			else
			{
				AsString = Knuckle + ':' + value;
			}
		}
		
		public SdcMetILInstruction__Ref(Guid source)
		{
			AsString = Knuckle + ':' + source;
		}
		
		/// <summary>
		/// Each default construction draws a fresh Guid, so two new references differ unless one is
		/// copied from the other.
		/// </summary>
		public SdcMetILInstruction__Ref() : this(Guid.NewGuid()) { }
		
		public string AsString {get; init;}
		
		/// <summary>
		/// Guid.Parse throws a FormatException when the text after the last colon is not a Guid,
		/// for example a bare string id given to the string constructor.
		/// </summary>
		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }
		
		public string GuidString { get => AsString.Split(':').Last(); }
		
		public override string ToString() { return AsString; }
		
		public static SdcMetILInstruction__Ref Empty = new SdcMetILInstruction__Ref(Guid.Empty);
		
		public static bool operator == (SdcMetILInstruction__Ref lhs, SdcMetILInstruction__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcMetILInstruction__Ref lhs, SdcMetILInstruction__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcMetILInstruction__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return (obj is SdcMetILInstruction__Ref other) && Equals(other); }
		public override int GetHashCode() { return GuidString.GetHashCode(); }
	}
}
