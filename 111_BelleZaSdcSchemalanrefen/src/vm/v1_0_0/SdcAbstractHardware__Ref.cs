/*
 * Identifies an abstract-hardware object by a string made of a prefix, a colon and GUID text, held
 * in a read-only struct that serialises through the shared reference converters. The constructors
 * add the ABSTRACTHARDWARE prefix when the input has no colon. GuidString takes the text after the
 * last colon, and equality, hashing and AsGuid all work from it, so the prefix never affects
 * comparison. Conversion operators pass AsString unchanged between this reference and the part,
 * component, has-ports and generic reference types: implicit toward those types and explicit back.
 */
using System.ComponentModel;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAbstractHardware__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcAbstractHardware__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
	{

		/// <summary>
		/// Matches the prefix that both constructors write as a literal, so a change here must be
		/// repeated in both constructors.
		/// </summary>
		public const string Knuckle = "ABSTRACTHARDWARE";
		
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
				// Without a colon the whole string comes back; for "A:B:C" the result is "C". A
				// struct made with default skips the constructors and leaves AsString null, so
				// this getter, and with it equality and hashing, throws.
				return AsString.Split(':').Last();
			}// get
		} // GuidString
		
		public override string ToString() => AsString;

		public static readonly System.Type TypeReferredTo = typeof(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcAbstractHardware);
		
		/// <summary>
		/// A source whose AsString is "PART:x" becomes an abstract-hardware reference whose
		/// AsString still reads "PART:x", because the string constructor keeps any input that
		/// contains a colon.
		/// </summary>
		public static explicit operator SdcAbstractHardware__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref source) => new SdcAbstractHardware__Ref(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref(SdcAbstractHardware__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref(source.AsString);
		
		public static explicit operator SdcAbstractHardware__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref source) => new SdcAbstractHardware__Ref(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(SdcAbstractHardware__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(source.AsString);
		
		public static explicit operator SdcAbstractHardware__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref source) => new SdcAbstractHardware__Ref(source.AsString);
		public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(SdcAbstractHardware__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(source.AsString);
		
		public static explicit  operator SdcAbstractHardware__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcAbstractHardware__Ref(source.AsString);
		public static implicit  operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcAbstractHardware__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

		public SdcAbstractHardware__Ref(string source)
		{
			// Input "1234" becomes "ABSTRACTHARDWARE:1234", while input "X:1234" is stored as
			// given with its prefix unchecked. A null source throws when Contains is called.
			if (source.Contains(":"))
			AsString = source;
			else
			AsString = "ABSTRACTHARDWARE:"+source;
		} // SdcAbstractHardware__Ref(string)
		
		public SdcAbstractHardware__Ref(System.Guid source)
		{
			AsString = "ABSTRACTHARDWARE:"+source.ToString();
		} // SdcAbstractHardware__Ref(System.Guid)
		
		/// <summary>
		/// Each call draws a new GUID, so references made this way differ from one another.
		/// </summary>
		public SdcAbstractHardware__Ref() : this(System.Guid.NewGuid()){}
		
		public static SdcAbstractHardware__Ref Empty = new SdcAbstractHardware__Ref(System.Guid.Empty);

		/// <summary>
		/// "ABSTRACTHARDWARE:1234" and "PART:1234" compare equal here, since only the text after
		/// the last colon is compared.
		/// </summary>
		public static bool operator ==(SdcAbstractHardware__Ref lhs, SdcAbstractHardware__Ref rhs) 
		{
			return lhs.GuidString == rhs.GuidString;
		} // bool ==(MyType,MyType)

		public static bool operator !=(SdcAbstractHardware__Ref lhs, SdcAbstractHardware__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		} // bool !=(MyType,MyType)

		public bool Equals(SdcAbstractHardware__Ref other)
		{
			return GuidString == other.GuidString;
		} // bool Equals()

		public override bool Equals(Object obj)
		{
		  if (obj is SdcAbstractHardware__Ref t)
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

	} // SdcAbstractHardware__Ref
} // namespace
