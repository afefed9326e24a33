using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.ComponentModel;
using System.Linq;
using System.Text.Json.Serialization;

namespace BelleZa.SdcSchema.lanrefen.generated
{
    /// <summary>
    /// The generic reference kind; unlike the typed kinds it prefixes bare values with "NONE:"
    /// rather than with Knuckle.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<Sdc__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct Sdc__Ref : ISdc__Ref
    {
        public const string Knuckle = "REFERENCE";

        /// <summary>Create a new Sdc__Ref - when no Guid is provided, it's a bogus id</summary>
        public Sdc__Ref(string value)
                => this.AsString = (value.Contains(':'))   ? value
                                                           : "NONE:" + value;

        /// <summary>
        /// Always written with "NONE:", never with Knuckle.
        /// </summary>
        public Sdc__Ref(System.Guid source)
                => this.AsString = "NONE:" + source.ToString();
        public Sdc__Ref() : this(System.Guid.NewGuid())
        { }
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


        public override string ToString() => this.AsString;

		/// <summary>
		/// Any two references with the same trailing id compare equal, whatever their prefixes.
		/// </summary>
		public static bool operator ==(Sdc__Ref lhs, Sdc__Ref rhs) => lhs.GuidString == rhs.GuidString;
		public static bool operator !=(Sdc__Ref lhs, Sdc__Ref rhs) => lhs.GuidString != rhs.GuidString;
		public bool Equals(Sdc__Ref other) { return this.GuidString == other.GuidString; }
		public override bool Equals(object obj) => obj is Sdc__Ref other && Equals(other);

		public override int GetHashCode() => GuidString.GetHashCode();

		public static Sdc__Ref Empty = new Sdc__Ref(System.Guid.Empty);
    }
}
