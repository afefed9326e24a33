/*
 * Stores a video-object reference as VIDEOOBJECT:<guid> text, converting it up to media, artifact
 * and base refs implicitly and down from them explicitly. Construction fixes the text; every other
 * member derives from it, with identity taken from the part after the last colon.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcVideoObject__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly partial struct SdcVideoObject__Ref : ISdc__Ref 
	{
		/// <summary>
		/// Conversions go through the string constructor, so the prefix travels with the value:
		/// casting a media ref holding MEDIAOBJECT:g gives a video ref with that same text, still
		/// equal to new SdcVideoObject__Ref(g).
		/// </summary>
		public static explicit operator SdcVideoObject__Ref (SdcMediaObject__Ref source) => new SdcVideoObject__Ref(source.AsString);
		public static implicit operator SdcMediaObject__Ref (SdcVideoObject__Ref source) => new SdcMediaObject__Ref(source.AsString);
		public static explicit operator SdcVideoObject__Ref (SdcArtifact__Ref source) => new SdcVideoObject__Ref(source.AsString);
		public static implicit operator SdcArtifact__Ref (SdcVideoObject__Ref source) => new SdcArtifact__Ref(source.AsString);
		public static explicit operator SdcVideoObject__Ref (Sdc__Ref source) => new SdcVideoObject__Ref(source.AsString);
		public static implicit operator Sdc__Ref (SdcVideoObject__Ref source) => new Sdc__Ref(source.AsString);

		public const string Knuckle = "VIDEOOBJECT";

		/// <summary>
		/// Only colon-free text gets the prefix; a null value throws when Contains runs.
		/// </summary>
		public SdcVideoObject__Ref(string value)
		{
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = "VIDEOOBJECT:" + value;
		}

		public SdcVideoObject__Ref(Guid source)
		{
			AsString = "VIDEOOBJECT:" + source.ToString();
		}

		public	SdcVideoObject__Ref()
		:	this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }
		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);
		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		/// <summary>
		/// Both sides go through GuidString; a default-initialized ref has a null AsString, so the
		/// Split call throws for it.
		/// </summary>
		public static bool operator == (SdcVideoObject__Ref lhs, SdcVideoObject__Ref rhs) => (lhs.GuidString == rhs.GuidString);
		public static bool operator != (SdcVideoObject__Ref lhs, SdcVideoObject__Ref rhs) => (lhs.GuidString != rhs.GuidString);
		public bool Equals(SdcVideoObject__Ref other) => this.GuidString == other.GuidString;
		public override bool Equals (object obj)
		{
			if(obj is SdcVideoObject__Ref t)
				return this.Equals(t);
			else
				return false;
		}

		/// <summary>
		/// Hashes the same GuidString text that Equals compares, so equal refs share a hash.
		/// </summary>
		public override int GetHashCode() => this.GuidString.GetHashCode();

		public static SdcVideoObject__Ref Empty = new SdcVideoObject__Ref(Guid.Empty);

		public static readonly Type TypeReferredTo = typeof(art.v1_0_0.SdcVideoObject);
	}
}
