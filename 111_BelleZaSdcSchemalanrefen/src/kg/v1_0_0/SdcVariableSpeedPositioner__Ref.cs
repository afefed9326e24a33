/*
 * Typed reference for SdcVariableSpeedPositioner: a value wrapping a prefix:guid string that the
 * Newtonsoft and type converters named on it read and write. Strings without a colon get the
 * VARIABLESPEEDPOSITIONER prefix, and Guids are formatted behind it. Conversions to the positioner
 * base and generic references hand the string across unchanged. Equality and hashing use only the
 * text after the last colon, so the prefix never affects comparison.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;






namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 {
	[Newtonsoft.Json.JsonConverter(typeof(global::BelleZa.SdcSchema.lanrefen.SdcReferenceJsonConverter))]
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcVariableSpeedPositioner__Ref>))]
	public readonly struct SdcVariableSpeedPositioner__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
		public const string Knuckle = "VARIABLESPEEDPOSITIONER";
		[Newtonsoft.Json.JsonIgnore]
		public static readonly System.Type TypeReferredTo = typeof(SdcVariableSpeedPositioner);
				/// <summary>
				/// The base ref's string goes to the string constructor, so any prefix it carries
				/// before a colon is kept rather than replaced.
				/// </summary>
				public static explicit operator SdcVariableSpeedPositioner__Ref(SdcPositionerBase__Ref source) 
		 => new SdcVariableSpeedPositioner__Ref(source.AsString); 
		public static implicit operator SdcPositionerBase__Ref(SdcVariableSpeedPositioner__Ref source) 
		 => new SdcPositionerBase__Ref(source.AsString); 
		/// <summary>
		/// A Sdc__Ref built by its constructors always holds a colon, so a NONE:abc source keeps
		/// NONE:abc here.
		/// </summary>
		public static explicit operator SdcVariableSpeedPositioner__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) 
		 => new SdcVariableSpeedPositioner__Ref(source.AsString); 
		public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcVariableSpeedPositioner__Ref source) 
		 => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); 
		/// <summary>Create a new SdcVariableSpeedPositioner - when no Guid is provided, it's a bogus id</summary>
		public SdcVariableSpeedPositioner__Ref(string value) 
		{
			// Any colon counts as a prefix already present: foo:abc is kept whole, while abc
			// becomes VARIABLESPEEDPOSITIONER:abc; a null value throws here.
			if (value.Contains(":")) 
			{
				AsString = value;
			}
			else
			{
				AsString = Knuckle + ":" + value;
			}
		}
		
		/// <summary>
		/// Guid.ToString() gives the hyphenated form, which GuidString later recovers by splitting
		/// on colons.
		/// </summary>
		public SdcVariableSpeedPositioner__Ref(System.Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}
		/// <summary>
		/// An explicit new call gets a fresh random Guid; default values skip this and hold a null
		/// AsString, on which GuidString and AsGuid throw.
		/// </summary>
		public SdcVariableSpeedPositioner__Ref() : this(System.Guid.NewGuid())
		{ }


		/// <summary>
		/// GuidString splits on every colon and takes the last piece, so for a:b:c it yields c;
		/// AsGuid then throws a FormatException if that piece is not a Guid.
		/// </summary>
		public string AsString { get; init; }

        /// <summary>
        /// Extract the Guid from the SdcReference
        /// </summary>
        /// <returns>The guid</returns>
		[Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);

        /// <summary>
        /// Extracts the Guid string from the end portion of the SdcReference
        /// </summary>
        /// <returns>The string repr of the guid</returns>
        public string GuidString => this.AsString.Split(':').Last();


        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Compares only the trailing text, ordinal and case-sensitive, so a differing prefix never
        /// makes two refs unequal.
        /// </summary>
        public static bool operator ==(SdcVariableSpeedPositioner__Ref lhs, SdcVariableSpeedPositioner__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcVariableSpeedPositioner__Ref lhs, SdcVariableSpeedPositioner__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(SdcVariableSpeedPositioner__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj) => obj is SdcVariableSpeedPositioner__Ref other && Equals(other);

		/// <summary>
		/// Hashes the same trailing text that equality uses, keeping hashing consistent with
		/// Equals.
		/// </summary>
		public override int GetHashCode() => GuidString.GetHashCode();

		public static SdcVariableSpeedPositioner__Ref Empty = new SdcVariableSpeedPositioner__Ref(System.Guid.Empty);
	}
}
