/*
 * Holds a thumbnail-object reference as THUMBNAILOBJECT:<guid> text; it widens implicitly to the
 * artifact and base reference types only, with no media-ref conversion here. Identity is the GUID
 * text alone, which Equals, the operators and GetHashCode all read through GuidString.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcThumbnailObject__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly partial struct SdcThumbnailObject__Ref : ISdc__Ref 
	{
		public static explicit operator SdcThumbnailObject__Ref (SdcArtifact__Ref source) => new SdcThumbnailObject__Ref(source.AsString);
		public static implicit operator SdcArtifact__Ref (SdcThumbnailObject__Ref source) => new SdcArtifact__Ref(source.AsString);
		public static explicit operator SdcThumbnailObject__Ref (Sdc__Ref source) => new SdcThumbnailObject__Ref(source.AsString);
		public static implicit operator Sdc__Ref (SdcThumbnailObject__Ref source) => new Sdc__Ref(source.AsString);

		public const string Knuckle = "THUMBNAILOBJECT";

		/// <summary>
		/// Keeps colon-bearing input verbatim and prefixes the rest: g becomes THUMBNAILOBJECT:g,
		/// while VIDEOOBJECT:g stays as given.
		/// </summary>
		public SdcThumbnailObject__Ref(string value)
		{
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = "THUMBNAILOBJECT:" + value;
		}

		/// <summary>
		/// Guid.ToString gives the hyphenated 32-digit form, which GuidString returns and
		/// Guid.Parse reads back.
		/// </summary>
		public SdcThumbnailObject__Ref(Guid source)
		{
			AsString = "THUMBNAILOBJECT:" + source.ToString();
		}

		public	SdcThumbnailObject__Ref()
		:	this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }
		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);
		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		public static bool operator == (SdcThumbnailObject__Ref lhs, SdcThumbnailObject__Ref rhs) => (lhs.GuidString == rhs.GuidString);
		public static bool operator != (SdcThumbnailObject__Ref lhs, SdcThumbnailObject__Ref rhs) => (lhs.GuidString != rhs.GuidString);
		public bool Equals(SdcThumbnailObject__Ref other) => this.GuidString == other.GuidString;
		/// <summary>
		/// Only another SdcThumbnailObject__Ref can match; a boxed media or artifact ref with the
		/// same GUID text returns false.
		/// </summary>
		public override bool Equals (object obj)
		{
			if(obj is SdcThumbnailObject__Ref t)
				return this.Equals(t);
			else
				return false;
		}

		public override int GetHashCode() => this.GuidString.GetHashCode();

		/// <summary>
		/// Built from Guid.Empty; it equals any ref of this type whose GuidString matches, whatever
		/// its prefix.
		/// </summary>
		public static SdcThumbnailObject__Ref Empty = new SdcThumbnailObject__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(art.v1_0_0.SdcThumbnailObject);
	}
}
