using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_2;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_3;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0
{
	/// <summary>
	/// A point or a tagged point that is sampled along the part surface.
	/// </summary>
	[JsonObject]
	public interface ISdcSurfacePoint : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// The coordinate of the point.
		/// </summary>
		[JsonRequired]
		[JsonProperty("location")]
		ISdcVector3 Location { get; set; }

		/// <summary>
		/// The normal of the point. This may be optional depending
		/// upon the sampling strategy used.
		/// </summary>
		[JsonProperty("normal",NullValueHandling=NullValueHandling.Ignore)]
		ISdcVector3 Normal { get; set; }

		/// <summary>
		/// Additional information...
		/// </summary>
		[JsonProperty("tag",NullValueHandling=NullValueHandling.Ignore)]
		int? Tag { get; set; }

		#endregion Properties
	}
}
