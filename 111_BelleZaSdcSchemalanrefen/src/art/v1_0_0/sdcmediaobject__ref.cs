/*
 * Holds a media-object reference as MEDIAOBJECT:<guid> text, with implicit widening to the
 * artifact and base reference types and explicit narrowing back. Image and video refs widen to
 * this type through their own operators.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMediaObject__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly partial struct SdcMediaObject__Ref : ISdc__Ref 
	{
		public static explicit operator SdcMediaObject__Ref (SdcArtifact__Ref source) => new SdcMediaObject__Ref(source.AsString);
		public static implicit operator SdcArtifact__Ref (SdcMediaObject__Ref source) => new SdcArtifact__Ref(source.AsString);
		public static explicit operator SdcMediaObject__Ref (Sdc__Ref source) => new SdcMediaObject__Ref(source.AsString);
		public static implicit operator Sdc__Ref (SdcMediaObject__Ref source) => new Sdc__Ref(source.AsString);

		public const string Knuckle = "MEDIAOBJECT";

		/// <summary>
		/// A string that already holds a colon is stored unchanged even under another prefix, so
		/// VIDEOOBJECT:g stays VIDEOOBJECT:g; only bare text gets MEDIAOBJECT: in front.
		/// </summary>
		public SdcMediaObject__Ref(string value)
		{
			if(value.Contains(":"))
				AsString = value;
			else
				AsString = "MEDIAOBJECT:" + value;
		}

		public SdcMediaObject__Ref(Guid source)
		{
			AsString = "MEDIAOBJECT:" + source.ToString();
		}

		/// <summary>
		/// Draws a fresh Guid.NewGuid, so each parameterless construction makes a distinct ref;
		/// default(SdcMediaObject__Ref) skips this constructor and leaves AsString null.
		/// </summary>
		public	SdcMediaObject__Ref()
		:	this(Guid.NewGuid())
		{
		}

		public string AsString { get; init; }
		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(this.GuidString);
		public string GuidString => this.AsString.Split(':').Last();

		public override string ToString() => AsString;

		/// <summary>
		/// Compares GuidString only, so MEDIAOBJECT:g equals IMAGEOBJECT:g once both are held as
		/// media refs.
		/// </summary>
		public static bool operator == (SdcMediaObject__Ref lhs, SdcMediaObject__Ref rhs) => (lhs.GuidString == rhs.GuidString);
		public static bool operator != (SdcMediaObject__Ref lhs, SdcMediaObject__Ref rhs) => (lhs.GuidString != rhs.GuidString);
		public bool Equals(SdcMediaObject__Ref other) => this.GuidString == other.GuidString;
		public override bool Equals (object obj)
		{
			if(obj is SdcMediaObject__Ref t)
				return this.Equals(t);
			else
				return false;
		}

		public override int GetHashCode() => this.GuidString.GetHashCode();

		public static SdcMediaObject__Ref Empty = new SdcMediaObject__Ref(Guid.Empty);

		/// <summary>
		/// Unlike the image and video refs, this names the interface, not a class.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(art.v1_0_0.ISdcMediaObject);
	}
}
