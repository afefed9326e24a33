namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using global::BelleZa.SdcSchema.lanrefen.generated;
	using Newtonsoft.Json;

	/// <summary>
	/// Encapsulates data needed for a joint that moves between a sequence of named LocaleSpecification settings. When this positioner is an active on a joint, the joint is "in list mode".
	/// </summary>
	[JsonObject]
	public class SdcListPositioner : ISdcListPositioner, ISdcPositionerBase, ISdcSerializable, ICloneable
	{
		/// <summary>
		/// Type tag written into JSON for this positioner version.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:ListPositioner-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "ListPositioner";
		#region Datamember: "positions"

		/// <summary>
		/// Ordered list of positions  that the subject joint is requested to move to. The list is correlated with a strword list of names (see the 'name' member), one name for each entry in the positions list.
		/// </summary>
		[JsonProperty("positions", NullValueHandling = NullValueHandling.Ignore)]
		public List<double> Positions { get; set; } = new List<double>();

		#endregion Datamember: "positions"
		#region Datamember: "accuracy"

		/// <summary>
		/// Metric value in implementation-defined units. Not all implementations will support this setting.
		/// </summary>
		[JsonProperty("accuracy", Required = Required.Always)]
		public double Accuracy { get; set; } = default;

		#endregion Datamember: "accuracy"
		#region Datamember: "repeatability"

		/// <summary>
		/// Metric value in implementation-defined units. Not all implementations will support this setting.
		/// </summary>
		[JsonProperty("repeatability", Required = Required.Always)]
		public double Repeatability { get; set; } = default;

		#endregion Datamember: "repeatability"
		#region Datamember: "maximumRate"

		/// <summary>
		/// Maximum rate for a robotic component or joint, whether commanded, circumstantial, or achieved. Units depend on subclass (linear or angular).
		/// Note: This is a limit on the raw velocity. Although this term reflects a maximum "rate", in reality, joint velocity is a vector quantity - it is the first-order time-derivative of joint displacement. (Or in other words, it implicitly has a direction and a magnitude.)
		/// </summary>
		[JsonProperty("maximumRate", Required = Required.Always)]
		public double MaximumRate { get; set; } = default;

		#endregion Datamember: "maximumRate"
		#region Datamember: "rapidRate"

		/// <summary>
		/// Maximum rate for a robotic component or joint, whether commanded, circumstantial, or achieved. Units depend on subclass (linear or angular).
		/// Note: This is a limit on the raw velocity. Although this term reflects a maximum "rate", in reality, joint velocity is a vector quantity - it is the first-order time-derivative of joint displacement. (Or in other words, it implicitly has a direction and a magnitude.)
		/// </summary>
		[JsonProperty("rapidRate", Required = Required.Always)]
		public double RapidRate { get; set; } = default;

		#endregion Datamember: "rapidRate"
		#region Datamember: "acceleration"

		/// <summary>
		/// Rate of change of the velocity stated as an angular velocity or when available as a linear velocity.
		/// </summary>
		[JsonProperty("acceleration", Required = Required.Always)]
		public double Acceleration { get; set; } = default;

		#endregion Datamember: "acceleration"
		#region Datamember: "deceleration"

		/// <summary>
		/// Rate of change of the velocity stated as an angular velocity or when available as a linear velocity.
		/// </summary>
		[JsonProperty("deceleration", Required = Required.Always)]
		public double Deceleration { get; set; } = default;

		#endregion Datamember: "deceleration"
		#region Datamember: "name"

		/// <summary>
		/// Locale name that identifies the associated position in the dhParameters.theta data member.
		/// </summary>
		[JsonProperty("name", Required = Required.Always)]
		public string Name { get; set; } = "";

		#endregion Datamember: "name"

		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }

		public SdcListPositioner()
		{}

		/// <summary>
		/// Positions is copied into a new list of values. All other members are value types or
		/// strings, so the copy shares nothing mutable.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcListPositioner()
			{
				Positions = this.Positions.ToList(),
				Accuracy = this.Accuracy,
				Repeatability = this.Repeatability,
				MaximumRate = this.MaximumRate,
				RapidRate = this.RapidRate,
				Acceleration = this.Acceleration,
				Deceleration = this.Deceleration,
				Name = this.Name
			};
		}
	}
}
