using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0 // imports: [lanrefen.gdt:v1.0.0, lanrefen.mt:v1.0.0, lanrefen.prd:v1.0.0]
{
	// ==================================================================
	// Class SdcEndNode (lanrefen.kg → 1.0.0)

	/// <summary>
	///Required (?) for the end node of some kinds of move graphs.  */
	/// </summary>
	[JsonObject]
	public class SdcEndNode: ISdcEndNode
	{
		/// <summary>
		/// Exposes NodeRef as the untyped reference. The implicit conversion keeps the stored text,
		/// so the prefix stays whatever NodeRef holds.
		/// </summary>
		[JsonIgnore]
		public Sdc__Ref Ref => NodeRef;

		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:EndNode-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "EndNode";


		/* ISdcEndNode interface members */

		[JsonProperty("_id")]
		public SdcNode__Ref NodeRef{get; set; } = SdcNode__Ref.Empty;

		/// <summary>
		/// Deserializing throws if "dhParameters" is absent. The default instance only covers
		/// objects built in code.
		/// </summary>
		[JsonProperty("dhParameters")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcDHParameters();

		/// <summary>
		/// A null list is left out when writing. On reading, a null value is skipped, so the empty
		/// default list stays.
		/// </summary>
		[JsonProperty("children", NullValueHandling = NullValueHandling.Ignore)]
		public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();



		/// <summary>
		/// Keys are plain strings, and nothing here checks them against the entities they map to.
		/// </summary>
		[JsonProperty("properties")]
		public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity> Properties { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity>();



		/* End of interface members */


		/* ISdcEndNodeAbstract interface members */

		[JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)]
		public String? Name { get; set; }

		/* End of interface members */


		/* ISdcSerializable interface members */

		[JsonIgnore]
		public String SdcJsonType => SdcStaticJsonType;

		/* End of interface members */


		/* ICloneable interface members */

		public virtual object Clone()
		{
			// NodeRef is copied, so the clone carries the source's "_id" and node references still
			// resolve to it. DhParameters is cloned through its own Clone. Children and Properties
			// get new containers, but the entity values in Properties are the same objects as in
			// the source.
			return new SdcEndNode
			{
				NodeRef = this.NodeRef,
				DhParameters = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters)this.DhParameters.Clone(),
				Name = this.Name,
				Children = this.Children.ToList(),
				Properties = this.Properties.ToDictionary(entry => entry.Key, entry => entry.Value)
			};
		}

		/* End of interface members */

	}



	// ==================================================================
	// Class SdcEndNode__Ref (lanrefen.kg → 1.0.0)

	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcEndNode__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcEndNode__Ref : ISdc__Ref
	{
		/// <summary>
		/// Prefix written before the colon when a reference is built from a bare GUID or a Guid. It
		/// is never checked on input.
		/// </summary>
		public const string Knuckle = "ENDNODE";

		/// <summary>
		/// Lets generic reference code find the model type for this reference.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(SdcEndNode);

		/// <summary>
		/// The string constructor keeps any text that already has a colon. The result therefore
		/// keeps the source's prefix: a node reference "NODE:x" becomes an end-node reference whose
		/// AsString is still "NODE:x". Nothing checks that the node is an end node.
		/// </summary>
		public static explicit operator SdcEndNode__Ref(SdcNode__Ref source)
		{
			return new(source.AsString);
		}
		public static implicit operator SdcNode__Ref(SdcEndNode__Ref source)
		{
			return new(source.AsString);
		}

		public static explicit operator SdcEndNode__Ref(Sdc__Ref source)
		{
			return new(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcEndNode__Ref source)
		{
			return new(source.AsString);
		}

		/// <summary>
		/// Value should be a GUID prefixed by the knuckle and a colon, or just the GUID
		/// </summary>
		/// <param name="value"></param>
		public SdcEndNode__Ref(string value)
		{
			// Any colon counts as "already prefixed", whatever the prefix is. "FEEDPOSITIONER:abc"
			// is stored unchanged here, and only the part after the last colon takes part in
			// equality.
			if (value.Contains(':'))
			{
				this.AsString = value;
			}
			else
			{
				// A bare value such as "abc" becomes "ENDNODE:abc". The value is not checked to be
				// a GUID, so a bad value only fails later in AsGuid.
				this.AsString = $"{Knuckle}:{value}";
			}
		}

		public SdcEndNode__Ref(Guid source)
		{
			// Guid.ToString() gives the 36-character hyphenated lowercase form, so AsString is the
			// prefix, a colon, and those 36 characters.
			this.AsString = $"{Knuckle}:{source.ToString()}";
		}

		/// <summary>
		/// Each call makes a fresh random GUID. A default(SdcEndNode__Ref), such as an array
		/// element or an unset field, skips this constructor and has a null AsString, and
		/// GuidString then throws.
		/// </summary>
		public SdcEndNode__Ref()
			: this(Guid.NewGuid()) { }

		/// <summary>
		/// Settable through object initializers, which bypasses the prefixing done by the
		/// constructors.
		/// </summary>
		public string AsString { get; init; }

		/// <summary>
		/// Throws FormatException when the text after the last colon is not a GUID. The attribute
		/// keeps it out of JSON, where only the reference text is written.
		/// </summary>
		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Takes the text after the last colon: "A:B:C" gives "C", and text with no colon comes
		/// back whole.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString()
		{
			return AsString;
		}

		// == / != cannot be inherited, so we have to duplicate them in all the concrete derived classes
		public static bool operator ==(SdcEndNode__Ref lhs, SdcEndNode__Ref rhs) => lhs.GuidString == rhs.GuidString;

		/// <summary>
		/// Compares only the GUID part, so "ENDNODE:g" and "NODE:g" are equal even though their
		/// AsString differs.
		/// </summary>
		public static bool operator !=(SdcEndNode__Ref lhs, SdcEndNode__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcEndNode__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object? obj)
		{
			if (obj is SdcEndNode__Ref objAsFriendlyReference)
				return Equals(objAsFriendlyReference);
			return false;
		}

		/// <summary>
		/// Hashes the same GUID text that equality compares, so equal references land in the same
		/// dictionary bucket. The compare is ordinal and case-sensitive, so upper- and lower-case
		/// forms of one GUID are unequal.
		/// </summary>
		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		/// <summary>
		/// Built from Guid.Empty with this type's prefix. It compares equal to any reference of
		/// this type whose GUID part matches, whatever its prefix.
		/// </summary>
		public static SdcEndNode__Ref Empty = new (System.Guid.Empty);

	} // class SdcEndNode__Ref

	// ==================================================================
	// Class SdcFeedPositioner (lanrefen.kg → 1.0.0)

	/// <summary>
	///A feed positioner is a kind of artificial positioner that models the
	///capabilities of a motor attached to some machine axis that will move
	///continuously once fed new data at a regular interval at a variable rate.  */
	/// </summary>
	[JsonObject]
	public class SdcFeedPositioner: ISdcFeedPositioner
	{
		// Ancestor Interface: ISdcPositionerBase

		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:FeedPositioner-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "FeedPositioner";


		/* ISdcPositionerBase interface members */

		[JsonProperty("name")]
		[JsonRequired]
		public String Name { get; set; } = "";

		/* End of interface members */


		/* ISdcPositioner interface members */

		[JsonProperty("lowerLimit")]
		[JsonRequired]
		public Double LowerLimit { get; set; }

		/// <summary>
		/// Nothing here checks that UpperLimit is at least LowerLimit.
		/// </summary>
		[JsonProperty("upperLimit")]
		[JsonRequired]
		public Double UpperLimit { get; set; }

		/// <summary>
		/// Optional, and the only positioner value not marked required. A missing property leaves
		/// it null.
		/// </summary>
		[JsonProperty("backlashCompensation")]
		public SdcEnum_BacklashCompensation__SdcFeedPositioner? BacklashCompensation { get; set; }

		[JsonProperty("accuracy")]
		[JsonRequired]
		public Double Accuracy { get; set; }

		[JsonProperty("repeatability")]
		[JsonRequired]
		public Double Repeatability { get; set; }

		/// <summary>
		/// Rates, acceleration, deceleration and gear ratio are stored as given. Sign and zero are
		/// not checked here.
		/// </summary>
		[JsonProperty("maximumRate")]
		[JsonRequired]
		public Double MaximumRate { get; set; }

		[JsonProperty("rapidRate")]
		[JsonRequired]
		public Double RapidRate { get; set; }

		[JsonProperty("acceleration")]
		[JsonRequired]
		public Double Acceleration { get; set; }

		[JsonProperty("deceleration")]
		[JsonRequired]
		public Double Deceleration { get; set; }

		[JsonProperty("gearRatio")]
		[JsonRequired]
		public Double GearRatio { get; set; }



		/* End of interface members */


		/* ISdcSerializable interface members */

		[JsonIgnore]
		public String SdcJsonType => SdcStaticJsonType;

		/* End of interface members */


		/* ICloneable interface members */

		public virtual object Clone()
		{
			// Every member is a value type, string or enum, so this copy is complete and shares
			// nothing mutable.
			return new SdcFeedPositioner
			{
				LowerLimit = this.LowerLimit,
				UpperLimit = this.UpperLimit,
				BacklashCompensation = this.BacklashCompensation,
				Accuracy = this.Accuracy,
				Repeatability = this.Repeatability,
				MaximumRate = this.MaximumRate,
				RapidRate = this.RapidRate,
				Acceleration = this.Acceleration,
				Deceleration = this.Deceleration,
				GearRatio = this.GearRatio,
				Name = this.Name
			};
		}

		/* End of interface members */

	}

	// ==================================================================
	// Class SdcFeedPositioner__Ref (lanrefen.kg → 1.0.0)

	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFeedPositioner__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcFeedPositioner__Ref : ISdc__Ref
	{
		/// <summary>
		/// Prefix for references built from a bare GUID. Existing prefixed text is kept as is, see
		/// the string constructor.
		/// </summary>
		public const string Knuckle = "FEEDPOSITIONER";

		public static readonly Type TypeReferredTo = typeof(SdcFeedPositioner);

		/// <summary>
		/// Keeps the source text and prefix. Nothing checks that the positioner is a feed
		/// positioner.
		/// </summary>
		public static explicit operator SdcFeedPositioner__Ref(SdcPositionerBase__Ref source)
		{
			return new(source.AsString);
		}
		public static implicit operator SdcPositionerBase__Ref(SdcFeedPositioner__Ref source)
		{
			return new(source.AsString);
		}

		public static explicit operator SdcFeedPositioner__Ref(Sdc__Ref source)
		{
			return new(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcFeedPositioner__Ref source)
		{
			return new(source.AsString);
		}

		/// <summary>
		/// Value should be a GUID prefixed by the knuckle and a colon, or just the GUID
		/// </summary>
		/// <param name="value"></param>
		public SdcFeedPositioner__Ref(string value)
		{
			if (value.Contains(':'))
			{
				this.AsString = value;
			}
			else
			{
				this.AsString = $"{Knuckle}:{value}";
			}
		}

		public SdcFeedPositioner__Ref(Guid source)
		{
			this.AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcFeedPositioner__Ref()
			: this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		/// <summary>
		/// Splits on every colon and keeps the last piece, so only the GUID part decides equality
		/// and hashing.
		/// </summary>
		public string GuidString => AsString.Split(':').Last();

		public override string ToString()
		{
			return AsString;
		}

		// == / != cannot be inherited, so we have to duplicate them in all the concrete derived classes
		public static bool operator ==(SdcFeedPositioner__Ref lhs, SdcFeedPositioner__Ref rhs) => lhs.GuidString == rhs.GuidString;

		/// <summary>
		/// Equality ignores the prefix, which keeps it in step with GetHashCode.
		/// </summary>
		public static bool operator !=(SdcFeedPositioner__Ref lhs, SdcFeedPositioner__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcFeedPositioner__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object? obj)
		{
			if (obj is SdcFeedPositioner__Ref objAsFriendlyReference)
				return Equals(objAsFriendlyReference);
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		/// <summary>
		/// Static instance with the prefix and Guid.Empty, used as the unset value.
		/// </summary>
		public static SdcFeedPositioner__Ref Empty = new (System.Guid.Empty);

	} // class SdcFeedPositioner__Ref

	// ==================================================================
	// Class SdcFixedPositioner (lanrefen.kg → 1.0.0)

	/// <summary>
	///A fixed positioner is a kind of artificial positioner that models the
	///capabilities of a pseudo-motor attached to some machine axis that is actually
	///moved independently of kinematics control. */
	/// </summary>
	[JsonObject]
	public class SdcFixedPositioner: ISdcFixedPositioner
	{
		// Ancestor Interface: ISdcPositionerBase

		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:FixedPositioner-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "FixedPositioner";


		/* ISdcPositionerBase interface members */

		[JsonProperty("name")]
		[JsonRequired]
		public String Name { get; set; } = "";

		/* End of interface members */


		/* ISdcSerializable interface members */

		[JsonIgnore]
		public String SdcJsonType => SdcStaticJsonType;

		/* End of interface members */


		/* ICloneable interface members */

		public virtual object Clone()
		{
			// Name is the only state, so this copy is complete.
			return new SdcFixedPositioner
			{
				Name = this.Name
			};
		}

		/* End of interface members */

	}

	// ==================================================================
	// Class SdcFixedPositioner__Ref (lanrefen.kg → 1.0.0)

	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFixedPositioner__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcFixedPositioner__Ref : ISdc__Ref
	{
		public const string Knuckle = "FIXEDPOSITIONER";

		public static readonly Type TypeReferredTo = typeof(SdcFixedPositioner);

		/// <summary>
		/// Keeps the source prefix. The positioner kind is not checked.
		/// </summary>
		public static explicit operator SdcFixedPositioner__Ref(SdcPositionerBase__Ref source)
		{
			return new(source.AsString);
		}
		public static implicit operator SdcPositionerBase__Ref(SdcFixedPositioner__Ref source)
		{
			return new(source.AsString);
		}

		public static explicit operator SdcFixedPositioner__Ref(Sdc__Ref source)
		{
			return new(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcFixedPositioner__Ref source)
		{
			return new(source.AsString);
		}

		/// <summary>
		/// Value should be a GUID prefixed by the knuckle and a colon, or just the GUID
		/// </summary>
		/// <param name="value"></param>
		public SdcFixedPositioner__Ref(string value)
		{
			if (value.Contains(':'))
			{
				this.AsString = value;
			}
			else
			{
				this.AsString = $"{Knuckle}:{value}";
			}
		}

		public SdcFixedPositioner__Ref(Guid source)
		{
			this.AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcFixedPositioner__Ref()
			: this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		public string GuidString => AsString.Split(':').Last();

		public override string ToString()
		{
			return AsString;
		}

		// == / != cannot be inherited, so we have to duplicate them in all the concrete derived classes
		public static bool operator ==(SdcFixedPositioner__Ref lhs, SdcFixedPositioner__Ref rhs) => lhs.GuidString == rhs.GuidString;

		public static bool operator !=(SdcFixedPositioner__Ref lhs, SdcFixedPositioner__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcFixedPositioner__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object? obj)
		{
			if (obj is SdcFixedPositioner__Ref objAsFriendlyReference)
				return Equals(objAsFriendlyReference);
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		/// <summary>
		/// Unset value for references of this type.
		/// </summary>
		public static SdcFixedPositioner__Ref Empty = new (System.Guid.Empty);

	} // class SdcFixedPositioner__Ref

	// ==================================================================
	// Class SdcFixedSpeedSpindlePositioner (lanrefen.kg → 1.0.0)

	/// <summary>
	///A fixed-speed spindle positioner combines the characteristics of an actual
	///rotational positioner with a fixed-speed positioner. It models a physical
	///spindle that moves at fixed speed. It is similar in
	///some respects to the FeedPositioner, as their moves both take place on a
	///time-basis (i.e. - at some fixed rate for a sampling interval), though the
	///spindle-positioner moves resemble Coordinated Hardware Moves (CHMs), as they
	///rotate rather than translating and are subject to being affected by blending
	///like any rotational positioner.  */
	/// </summary>
	[JsonObject]
	public class SdcFixedSpeedSpindlePositioner: ISdcFixedSpeedSpindlePositioner
	{
		// Ancestor Interface: ISdcPositionerBase

		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:FixedSpeedSpindlePositioner-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "FixedSpeedSpindlePositioner";


		/* ISdcPositionerBase interface members */

		[JsonProperty("name")]
		[JsonRequired]
		public String Name { get; set; } = "";

		/* End of interface members */


		/* ISdcRotary interface members */

		[JsonProperty("rate")]
		[JsonRequired]
		public Double Rate { get; set; }

		[JsonProperty("acceleration")]
		[JsonRequired]
		public Double Acceleration { get; set; }

		[JsonProperty("deceleration")]
		[JsonRequired]
		public Double Deceleration { get; set; }

		/// <summary>
		/// Required even when false, because a missing property throws on deserializing.
		/// </summary>
		[JsonProperty("hasIndexPulseAt0")]
		[JsonRequired]
		public Boolean HasIndexPulseAt0 { get; set; }

		[JsonProperty("gearRatio")]
		[JsonRequired]
		public Double GearRatio { get; set; }



		/* End of interface members */


		/* ISdcSerializable interface members */

		[JsonIgnore]
		public String SdcJsonType => SdcStaticJsonType;

		/* End of interface members */


		/* ICloneable interface members */

		public virtual object Clone()
		{
			// Every member is a value type or string, so the clone shares nothing mutable with the
			// source.
			return new SdcFixedSpeedSpindlePositioner
			{
				Rate = this.Rate,
				Acceleration = this.Acceleration,
				Deceleration = this.Deceleration,
				HasIndexPulseAt0 = this.HasIndexPulseAt0,
				GearRatio = this.GearRatio,
				Name = this.Name
			};
		}

		/* End of interface members */

	}

	// ==================================================================
	// Class SdcFixedSpeedSpindlePositioner__Ref (lanrefen.kg → 1.0.0)

	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFixedSpeedSpindlePositioner__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcFixedSpeedSpindlePositioner__Ref : ISdc__Ref
	{
		public const string Knuckle = "FIXEDSPEEDSPINDLEPOSITIONER";

		public static readonly Type TypeReferredTo = typeof(SdcFixedSpeedSpindlePositioner);

		/// <summary>
		/// Keeps the source prefix. The positioner kind is not checked.
		/// </summary>
		public static explicit operator SdcFixedSpeedSpindlePositioner__Ref(SdcPositionerBase__Ref source)
		{
			return new(source.AsString);
		}
		public static implicit operator SdcPositionerBase__Ref(SdcFixedSpeedSpindlePositioner__Ref source)
		{
			return new(source.AsString);
		}

		public static explicit operator SdcFixedSpeedSpindlePositioner__Ref(Sdc__Ref source)
		{
			return new(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcFixedSpeedSpindlePositioner__Ref source)
		{
			return new(source.AsString);
		}

		/// <summary>
		/// Value should be a GUID prefixed by the knuckle and a colon, or just the GUID
		/// </summary>
		/// <param name="value"></param>
		public SdcFixedSpeedSpindlePositioner__Ref(string value)
		{
			if (value.Contains(':'))
			{
				this.AsString = value;
			}
			else
			{
				this.AsString = $"{Knuckle}:{value}";
			}
		}

		public SdcFixedSpeedSpindlePositioner__Ref(Guid source)
		{
			this.AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcFixedSpeedSpindlePositioner__Ref()
			: this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		public string GuidString => AsString.Split(':').Last();

		public override string ToString()
		{
			return AsString;
		}

		// == / != cannot be inherited, so we have to duplicate them in all the concrete derived classes
		public static bool operator ==(SdcFixedSpeedSpindlePositioner__Ref lhs, SdcFixedSpeedSpindlePositioner__Ref rhs) => lhs.GuidString == rhs.GuidString;

		public static bool operator !=(SdcFixedSpeedSpindlePositioner__Ref lhs, SdcFixedSpeedSpindlePositioner__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcFixedSpeedSpindlePositioner__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object? obj)
		{
			if (obj is SdcFixedSpeedSpindlePositioner__Ref objAsFriendlyReference)
				return Equals(objAsFriendlyReference);
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		/// <summary>
		/// Unset value for references of this type.
		/// </summary>
		public static SdcFixedSpeedSpindlePositioner__Ref Empty = new (System.Guid.Empty);

	} // class SdcFixedSpeedSpindlePositioner__Ref

	// ==================================================================
	// Class SdcJointNodeBase__Ref (lanrefen.kg → 1.0.0)

	[TypeConverter(typeof(SdcReferenceTypeConverter<SdcJointNodeBase__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcJointNodeBase__Ref : ISdc__Ref
	{
		public const string Knuckle = "JOINTNODEBASE";

		/// <summary>
		/// Points to the interface rather than a class, so code using this value cannot create an
		/// instance of it directly.
		/// </summary>
		public static readonly Type TypeReferredTo = typeof(ISdcJointNodeBase);

		/// <summary>
		/// Keeps the source prefix. Nothing checks that the node is a joint node.
		/// </summary>
		public static explicit operator SdcJointNodeBase__Ref(SdcNode__Ref source)
		{
			return new(source.AsString);
		}
		public static implicit operator SdcNode__Ref(SdcJointNodeBase__Ref source)
		{
			return new(source.AsString);
		}

		public static explicit operator SdcJointNodeBase__Ref(Sdc__Ref source)
		{
			return new(source.AsString);
		}

		public static implicit operator Sdc__Ref(SdcJointNodeBase__Ref source)
		{
			return new(source.AsString);
		}

		/// <summary>
		/// Value should be a GUID prefixed by the knuckle and a colon, or just the GUID
		/// </summary>
		/// <param name="value"></param>
		public SdcJointNodeBase__Ref(string value)
		{
			if (value.Contains(':'))
			{
				this.AsString = value;
			}
			else
			{
				this.AsString = $"{Knuckle}:{value}";
			}
		}

		public SdcJointNodeBase__Ref(Guid source)
		{
			this.AsString = $"{Knuckle}:{source.ToString()}";
		}

		public SdcJointNodeBase__Ref()
			: this(Guid.NewGuid()) { }

		public string AsString { get; init; }

		[JsonIgnore]
		public Guid AsGuid => Guid.Parse(GuidString);

		public string GuidString => AsString.Split(':').Last();

		public override string ToString()
		{
			return AsString;
		}

		// == / != cannot be inherited, so we have to duplicate them in all the concrete derived classes
		public static bool operator ==(SdcJointNodeBase__Ref lhs, SdcJointNodeBase__Ref rhs) => lhs.GuidString == rhs.GuidString;

		public static bool operator !=(SdcJointNodeBase__Ref lhs, SdcJointNodeBase__Ref rhs) => lhs.GuidString != rhs.GuidString;

		public bool Equals(SdcJointNodeBase__Ref other)
		{
			return GuidString == other.GuidString;
		}

		public override bool Equals(object? obj)
		{
			if (obj is SdcJointNodeBase__Ref objAsFriendlyReference)
				return Equals(objAsFriendlyReference);
			return false;
		}

		public override int GetHashCode()
		{
			return this.GuidString.GetHashCode();
		}

		/// <summary>
		/// Unset value for references of this type.
		/// </summary>
		public static SdcJointNodeBase__Ref Empty = new (System.Guid.Empty);

	} // class SdcJointNodeBase__Ref

	// ==================================================================
	// Class SdcKinematicGraph (lanrefen.kg → 1.0.0)

	/// <summary>
	///A move-able supertype capable of Kinematics functions.  */
	/// </summary>
	[JsonObject]
	public class SdcKinematicGraph: ISdcKinematicGraph
	{
		/// <summary>
		/// Exposes the graph reference as the untyped reference, with its stored text unchanged.
		/// </summary>
		[JsonIgnore]
		public Sdc__Ref Ref => KinematicGraphRef;

		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:KinematicGraph-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "KinematicGraph";


		/* ISdcKinematicGraph interface members */

		[JsonProperty("_id")]
		public SdcKinematicGraph__Ref KinematicGraphRef{get; set; } = SdcKinematicGraph__Ref.Empty;

		[JsonProperty("name")]
		[JsonRequired]
		public String Name { get; set; } = "";

		/// <summary>
		/// Required in JSON. Nothing here checks that the root is one of the entries in Nodes.
		/// </summary>
		[JsonProperty("root")]
		[JsonRequired]
		public SdcNode__Ref Root { get; set; } = SdcNode__Ref.Empty;

		/// <summary>
		/// Not required. A missing "nodes" property leaves the empty default.
		/// </summary>
		[JsonProperty("nodes")]
		public Dictionary<string, ISdcNode> Nodes { get; set; } = new Dictionary<string, ISdcNode>();

		/* End of interface members */


		/* ISdcSerializable interface members */

		[JsonIgnore]
		public String SdcJsonType => SdcStaticJsonType;

		/* End of interface members */


		/* ICloneable interface members */

		public virtual object Clone()
		{
			// Like SdcEndNode.Clone, this keeps the same identifier, so the clone compares equal
			// to the source by reference. Nodes gets a new dictionary holding the same node
			// objects, so editing a node through the clone also changes the source graph.
			return new SdcKinematicGraph
			{
				KinematicGraphRef = this.KinematicGraphRef,
				Name = this.Name,
				Root = this.Root,
				Nodes = this.Nodes.ToDictionary(entry => entry.Key, entry => entry.Value)
			};
		}

		/* End of interface members */

	}



	// ==================================================================
	// Class SdcKinematicGraphReference (lanrefen.kg → 1.0.0)

	/// <summary>
	///A model of an instance of a machine axis with associated motion control
	///characteristics used for machine movements (traversals, synchronizations,
	///etc).  */
	/// </summary>
	[JsonObject]
	public class SdcKinematicGraphReference: ISdcKinematicGraphReference
	{
		// Ancestor Interface: BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity

		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:KinematicGraphReference-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "KinematicGraphReference";


		/* ISdcKinematicGraphReference interface members */

		[JsonProperty("reference")]
		[JsonRequired]
		public SdcKinematicGraph__Ref Reference { get; set; } = SdcKinematicGraph__Ref.Empty;

		/* End of interface members */


		/* ISdcBusinessEntityAbstract interface members */

		[JsonProperty("name")]
		[JsonRequired]
		public String Name { get; set; } = "";

		/* End of interface members */


		/* ISdcSerializable interface members */

		[JsonIgnore]
		public String SdcJsonType => SdcStaticJsonType;

		/* End of interface members */


		/* ICloneable interface members */

		public virtual object Clone()
		{
			// References and strings are immutable, so this copy shares nothing mutable. The
			// referenced graph itself is not copied.
			return new SdcKinematicGraphReference
			{
				Reference = this.Reference,
				Name = this.Name
			};
		}

		/* End of interface members */

	}

} // end namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
