/*
 * Wraps a prefix:id string that refers to a manual measure point instruction. Constructors add the
 * MANUALMEASUREPOINT prefix to a bare id or Guid, GuidString splits the id back out, and equality
 * and hashing use only that id. The operators pass the same string to and from the general
 * instruction and base references.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	using System;
	using System.Linq;
	using System.ComponentModel;
	
	using Newtonsoft.Json;
	
	using BelleZa.SdcSchema.lanrefen.generated;
	
	/// <summary>
	/// SdcManualMeasurePoint, SdcManualMeasurePoint__Ref
	/// 
	/// This instruction will pause the instruction sequence so that a human can manually guide the arm to the measurement point.
	/// 
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcManualMeasurePoint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcManualMeasurePoint__Ref : ISdc__Ref
	{
		/// <summary>
		/// The source string already has a colon, so it is kept whole: METILINSTRUCTION:g stays
		/// METILINSTRUCTION:g and does not take this type's prefix.
		/// </summary>
		public static explicit operator SdcManualMeasurePoint__Ref(SdcMetILInstruction__Ref source) { return new SdcManualMeasurePoint__Ref(source.AsString); }
		public static implicit operator SdcMetILInstruction__Ref(SdcManualMeasurePoint__Ref source) { return new SdcMetILInstruction__Ref(source.AsString); }
		public static explicit operator SdcManualMeasurePoint__Ref(Sdc__Ref source) { return new SdcManualMeasurePoint__Ref(source.AsString); }
		public static implicit operator Sdc__Ref(SdcManualMeasurePoint__Ref source) { return new Sdc__Ref(source.AsString); }
		
		public static readonly Type TypeReferredTo = typeof(SdcManualMeasurePoint);
		public const string Knuckle = "MANUALMEASUREPOINT";
		
		public SdcManualMeasurePoint__Ref(string value)
		{
			// Any colon counts as a prefix, whatever comes before it; a bare g becomes
			// MANUALMEASUREPOINT:g.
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
		
		public SdcManualMeasurePoint__Ref(Guid source)
		{
			AsString = Knuckle + ':' + source;
		}
		
		public SdcManualMeasurePoint__Ref() : this(Guid.NewGuid()) { }
		
		public string AsString {get; init;}
		
		[JsonIgnore]
		public Guid AsGuid { get => Guid.Parse(GuidString); }
		
		/// <summary>
		/// Takes the text after the last colon, so a:b:c gives c.
		/// </summary>
		public string GuidString { get => AsString.Split(':').Last(); }
		
		public override string ToString() { return AsString; }
		
		public static SdcManualMeasurePoint__Ref Empty = new SdcManualMeasurePoint__Ref(Guid.Empty);
		
		/// <summary>
		/// Only the ids are compared, so references with different prefixes but the same id are
		/// equal; GetHashCode hashes the same id part, which keeps it consistent with Equals.
		/// </summary>
		public static bool operator == (SdcManualMeasurePoint__Ref lhs, SdcManualMeasurePoint__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
		public static bool operator != (SdcManualMeasurePoint__Ref lhs, SdcManualMeasurePoint__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
		public bool Equals(SdcManualMeasurePoint__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object? obj) { return (obj is SdcManualMeasurePoint__Ref other) && Equals(other); }
		public override int GetHashCode() { return GuidString.GetHashCode(); }
	}
}
