/*
 * Wraps an image-object reference as text of the form IMAGEOBJECT:<guid> and converts it to and
 * from the media, artifact and base reference types. Equality and hashing read only the text after
 * the last colon, so refs that differ only in prefix compare equal.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcImageObject__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly partial struct SdcImageObject__Ref : ISdc__Ref 
	{
		/// <summary>
		/// Narrowing is explicit and widening implicit; both pass AsString to the string
		/// constructor, which keeps an existing prefix, so a cast from a media ref made from g
		/// holds MEDIAOBJECT:g.
		/// </summary>
		public static explicit operator SdcImageObject__Ref (SdcMediaObject__Ref source) => new SdcImageObject__Ref(source.AsString);
		public static implicit operator SdcMediaObject__Ref (SdcImageObject__Ref source) => new SdcMediaObject__Ref(source.AsString);
		public static explicit operator SdcImageObject__Ref (SdcArtifact__Ref source) => new SdcImageObject__Ref(source.AsString);
		public static implicit operator SdcArtifact__Ref (SdcImageObject__Ref source) => new SdcArtifact__Ref(source.AsString);
		public static explicit operator SdcImageObject__Ref (Sdc__Ref source) => new SdcImageObject__Ref(source.AsString);
		public static implicit operator Sdc__Ref (SdcImageObject__Ref source) => new Sdc__Ref(source.AsString);

		public const string Knuckle = "IMAGEOBJECT";

		/// <summary>
		/// Text with any colon is kept as is; otherwise the prefix is added, so abc becomes
		/// IMAGEOBJECT:abc. A null value throws at Contains.
		/// </summary>
		public SdcImageObject__Ref(string value)
		{
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = "IMAGEOBJECT:" + value;
		}

		public SdcImageObject__Ref(Guid source)
		{
			AsString = "IMAGEOBJECT:" + source.ToString();
		}

		public	SdcImageObject__Ref()
		:	this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }
		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);
		/// <summary>
		/// Takes the piece after the last colon, so a:b:c gives c; AsGuid then parses that piece
		/// and throws FormatException if it is not a GUID.
		/// </summary>
		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static bool operator == (SdcImageObject__Ref lhs, SdcImageObject__Ref rhs) => (lhs.GuidString == rhs.GuidString);
		public static bool operator != (SdcImageObject__Ref lhs, SdcImageObject__Ref rhs) => (lhs.GuidString != rhs.GuidString);
		public bool Equals(SdcImageObject__Ref other) => this.GuidString == other.GuidString;
		public override bool Equals (object obj)
		{
			if(obj is SdcImageObject__Ref t)
				return this.Equals(t);
			else
				return false;
		}

		public override int GetHashCode() => this.GuidString.GetHashCode();

		public static SdcImageObject__Ref Empty = new SdcImageObject__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(art.v1_0_0.SdcImageObject);
	}
}
