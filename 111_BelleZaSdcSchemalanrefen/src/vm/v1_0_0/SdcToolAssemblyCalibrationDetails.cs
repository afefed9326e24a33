/*
 * Defines the calibration details of a tool assembly, plus two typed reference structs: one for
 * that record and one for SdcToolAssembly. The record holds a required reference to a
 * qualification gauge assembly, two string maps and an optional reference configuration, and its
 * Clone copies them into a new instance. Each reference struct stores a single string of the form
 * prefix:id, built from a Guid or a string. It derives its Guid, equality and hash only from the
 * text after the last colon. Conversion operators move a tool assembly reference to the more
 * general reference types implicitly and back explicitly, in every case by passing the string
 * along.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
	[JsonObject]

	public class SdcToolAssemblyCalibrationDetails : ISdcToolAssemblyCalibrationDetails {
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.vm:ToolAssemblyCalibrationDetails-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ToolAssemblyCalibrationDetails";

		[JsonProperty(PropertyName = "qualificationGaugeAssembly")]
		[JsonRequired]
		public SdcQualificationGaugeAssembly__Ref QualificationGaugeAssembly { get; set; } = SdcQualificationGaugeAssembly__Ref.Empty;

		[JsonProperty(PropertyName = "settings")]
		public Dictionary<string, string> Settings { get; set; } = new Dictionary<string, string>();

		[JsonProperty(PropertyName = "context")]
		public Dictionary<string, string> Context { get; set; } = new Dictionary<string, string>();

		/// <summary>
		/// Copies the gauge reference and both string maps into new dictionaries.
		/// ReferenceConfiguration is cloned only when present, so a null stays null in the copy.
		/// </summary>
		public virtual object Clone()
		{
			return new lanrefen.vm.v1_0_0.SdcToolAssemblyCalibrationDetails
			{
				 QualificationGaugeAssembly = QualificationGaugeAssembly
				,Settings = Settings.ToDictionary(entry => entry.Key, entry => entry.Value)
				,Context = Context.ToDictionary(entry => entry.Key, entry => entry.Value)
				,ReferenceConfiguration = ReferenceConfiguration != null ? (ISdcReferenceConfiguration)ReferenceConfiguration.Clone() : null
			};
		}

		/// <summary>
		/// Optional, and omitted from JSON when null.
		/// </summary>
		[JsonProperty(PropertyName = "referenceConfiguration", NullValueHandling = NullValueHandling.Ignore)]
		public ISdcReferenceConfiguration ReferenceConfiguration { get; set; }

		[JsonIgnore]
		public string SdcJsonType
		{
			get
			{
				return SdcStaticJsonType;
			}
		}
	
	}


	/// <summary>
	/// Reference to a calibration details record, held as one string. TypeDescriptor and JSON
	/// conversion are handed to the attached converter types.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcToolAssemblyCalibrationDetails__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcToolAssemblyCalibrationDetails__Ref : ISdc__Ref
	{
		/// <summary>
		/// Prefix used by the string constructor when the value has no colon, and always by the
		/// Guid constructor.
		/// </summary>
		public const string Knuckle = "TOOLASSEMBLYCALIBRATIONDETAILS";

		/// <summary>
		/// Keeps the source's string. When that string already contains a colon, its prefix stays
		/// as it is, so the cast does not check what kind of entity it names.
		/// </summary>
		public static explicit operator SdcToolAssemblyCalibrationDetails__Ref(Sdc__Ref source)
		{
			return new SdcToolAssemblyCalibrationDetails__Ref(source.AsString);
		}
		
		public static implicit operator Sdc__Ref(SdcToolAssemblyCalibrationDetails__Ref source)
		{
			return new Sdc__Ref(((SdcToolAssemblyCalibrationDetails__Ref)source).AsString);
		}
		/// <summary>
		/// Example: "abc" becomes "TOOLASSEMBLYCALIBRATIONDETAILS:abc", while "X:abc" is kept
		/// exactly as given. A null value throws from Contains.
		/// </summary>
		public SdcToolAssemblyCalibrationDetails__Ref(string value) {
			if (value.Contains(":"))
				{
					AsString = value;
				} 
			else {
				AsString = Knuckle + ":" + value;
			}
		}
		public SdcToolAssemblyCalibrationDetails__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}
		/// <summary>
		/// Makes a new random Guid on each call. default(SdcToolAssemblyCalibrationDetails__Ref)
		/// does not run this constructor and leaves AsString null, so GuidString and everything
		/// built on it would throw.
		/// </summary>
		public SdcToolAssemblyCalibrationDetails__Ref() : this(Guid.NewGuid()) { }

		public	string		AsString			{ get; init; }
		
		[JsonIgnore]
		public	Guid		AsGuid				{
			get {
				// Throws FormatException when the text after the last colon is not a valid Guid,
				// for example for a reference built from "abc".
				return Guid.Parse(this.GuidString);
				}
			}

		public	string		GuidString {
			get {
				// Takes the segment after the last colon: "A:B:c" gives "c", and a string with no
				// colon is returned whole.
				return AsString.Split(':').Last();
				}
			}

		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>
		/// A string that represents the current object.
		/// </returns>
		public override string ToString()
		{
			return AsString;
		}
		
		/// <summary>
		/// Only GuidString is compared, so "X:1" and "Y:1" are equal despite different prefixes.
		/// The string comparison is ordinal and case-sensitive.
		/// </summary>
		public static bool operator == (SdcToolAssemblyCalibrationDetails__Ref lhs, SdcToolAssemblyCalibrationDetails__Ref rhs)
		{
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator != (SdcToolAssemblyCalibrationDetails__Ref lhs, SdcToolAssemblyCalibrationDetails__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		}
		
		public bool Equals(SdcToolAssemblyCalibrationDetails__Ref other)
		{
			return this.GuidString == other.GuidString;
		}

		/// <summary>
		/// Only a boxed SdcToolAssemblyCalibrationDetails__Ref can match. A different reference
		/// type with the same id text returns false.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is SdcToolAssemblyCalibrationDetails__Ref)
				{
					var quuid = (SdcToolAssemblyCalibrationDetails__Ref)obj;
					return this.Equals(quuid);
				}
			return false;
		}

		/// <summary>
		/// Hashes the same text that Equals compares, so equal references hash alike.
		/// </summary>
		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}
		/// <summary>
		/// Built from Guid.Empty with the type's prefix.
		/// </summary>
		public static SdcToolAssemblyCalibrationDetails__Ref Empty = new(Guid.Empty);



        /// <summary>
        /// Links this reference type to the record class it points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcToolAssemblyCalibrationDetails);
   }


	/// <summary>
	/// Reference to a SdcToolAssembly. It follows the same storage, construction and equality rules
	/// as the calibration details reference and adds conversions to and from five more general
	/// reference types.
	/// </summary>
	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcToolAssembly__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcToolAssembly__Ref : ISdc__Ref
	{
		public const string Knuckle = "TOOLASSEMBLY";

		/// <summary>
		/// Conversions come in pairs. Coming from a general reference is explicit and keeps that
		/// reference's string. Going to it is implicit and hands AsString to that type's string
		/// constructor.
		/// </summary>
		public static explicit operator SdcToolAssembly__Ref(SdcHardwareAssembly__Ref source)
		{
			return new SdcToolAssembly__Ref(source.AsString);
		}
		
		public static implicit operator SdcHardwareAssembly__Ref(SdcToolAssembly__Ref source)
		{
			return new SdcHardwareAssembly__Ref(((SdcToolAssembly__Ref)source).AsString);
		}
		public static explicit operator SdcToolAssembly__Ref(prd.v1_0_0.SdcAssembly__Ref source)
		{
			return new SdcToolAssembly__Ref(source.AsString);
		}
		
		public static implicit operator prd.v1_0_0.SdcAssembly__Ref(SdcToolAssembly__Ref source)
		{
			return new prd.v1_0_0.SdcAssembly__Ref(((SdcToolAssembly__Ref)source).AsString);
		}
		public static explicit operator SdcToolAssembly__Ref(prd.v1_0_0.SdcComponent__Ref source)
		{
			return new SdcToolAssembly__Ref(source.AsString);
		}
		
		public static implicit operator prd.v1_0_0.SdcComponent__Ref(SdcToolAssembly__Ref source)
		{
			return new prd.v1_0_0.SdcComponent__Ref(((SdcToolAssembly__Ref)source).AsString);
		}
		public static explicit operator SdcToolAssembly__Ref(prd.v1_0_0.SdcHasPorts__Ref source)
		{
			return new SdcToolAssembly__Ref(source.AsString);
		}
		
		public static implicit operator prd.v1_0_0.SdcHasPorts__Ref(SdcToolAssembly__Ref source)
		{
			return new prd.v1_0_0.SdcHasPorts__Ref(((SdcToolAssembly__Ref)source).AsString);
		}
		public static explicit operator SdcToolAssembly__Ref(Sdc__Ref source)
		{
			return new SdcToolAssembly__Ref(source.AsString);
		}
		
		public static implicit operator Sdc__Ref(SdcToolAssembly__Ref source)
		{
			return new Sdc__Ref(((SdcToolAssembly__Ref)source).AsString);
		}
		/// <summary>
		/// Same prefixing rule with this type's prefix: "abc" becomes "TOOLASSEMBLY:abc", and
		/// "X:abc" is kept as given.
		/// </summary>
		public SdcToolAssembly__Ref(string value) {
			if (value.Contains(":"))
				{
					AsString = value;
				} 
			else {
				AsString = Knuckle + ":" + value;
			}
		}
		public SdcToolAssembly__Ref(Guid source)
		{
			AsString = Knuckle + ":" + source.ToString();
		}
		/// <summary>
		/// New random identity on each call. default(SdcToolAssembly__Ref) skips this constructor
		/// and has a null AsString.
		/// </summary>
		public SdcToolAssembly__Ref() : this(Guid.NewGuid()) { }

		public	string		AsString			{ get; init; }
		
		[JsonIgnore]
		public	Guid		AsGuid				{
			get {
				return Guid.Parse(this.GuidString);
				}
			}

		public	string		GuidString {
			get {
				// Last segment after the final colon, which is the only part that equality and
				// hashing look at.
				return AsString.Split(':').Last();
				}
			}

		/// <summary>
		/// Returns a string that represents the current object.
		/// </summary>
		/// <returns>
		/// A string that represents the current object.
		/// </returns>
		public override string ToString()
		{
			return AsString;
		}
		
		/// <summary>
		/// Because only GuidString is compared, a reference cast in from a general type with a
		/// different prefix still equals this one when the id text matches.
		/// </summary>
		public static bool operator == (SdcToolAssembly__Ref lhs, SdcToolAssembly__Ref rhs)
		{
			return lhs.GuidString == rhs.GuidString;
		}

		public static bool operator != (SdcToolAssembly__Ref lhs, SdcToolAssembly__Ref rhs)
		{
			return lhs.GuidString != rhs.GuidString;
		}
		
		public bool Equals(SdcToolAssembly__Ref other)
		{
			return this.GuidString == other.GuidString;
		}

		public override bool Equals(object obj)
		{
			if (obj is SdcToolAssembly__Ref)
				{
					var quuid = (SdcToolAssembly__Ref)obj;
					return this.Equals(quuid);
				}
			return false;
		}

		public override int GetHashCode()
		{
			return GuidString.GetHashCode();
		}
		/// <summary>
		/// Built from Guid.Empty. SdcToolAssembly uses it as the starting value of ToolAssemblyRef.
		/// </summary>
		public static SdcToolAssembly__Ref Empty = new(Guid.Empty);



        /// <summary>
        /// Links this reference type to SdcToolAssembly, the class it points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcToolAssembly);
   }
}
