/*
 * Defines an ellipse feature for Json.NET. It holds a position, a normal, major and minor
 * diameters, a major axis vector, an in/out sense and an Id, and all of these are required when
 * deserialising. It has no companion reference struct. Clone returns a new SdcEllipse by cloning
 * the three vectors and the in/out sense and by copying the numbers.
 */
using System;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0 {	
	/// <summary>
	/// see <see cref="ISdcEllipse"/>
	/// </summary>	
	[JsonObject]
	public class SdcEllipse : ISdcEllipse
	{	
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.feature:Ellipse-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "Ellipse";
		/// <summary>
		/// Title: Position
		/// </summary>
		[JsonProperty("position", Required = Required.Always)]
		public ISdcVector3 Position { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: Normal
		/// </summary>
		[JsonProperty("normal", Required = Required.Always)]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: MajorDiameter
		/// </summary>
		[JsonProperty("majorDiameter", Required = Required.Always)]
		public double MajorDiameter { get; set; }
		
		/// <summary>
		/// Title: MinorDiameter
		/// </summary>
		[JsonProperty("minorDiameter", Required = Required.Always)]
		public double MinorDiameter { get; set; }
		
		/// <summary>
		/// Title: MajorAxisVector
		/// </summary>
		[JsonProperty("majorAxisVector", Required = Required.Always)]
		public ISdcVector3 MajorAxisVector { get; set; } = new SdcVector3();
		
		/// <summary>
		/// Title: InOutSense
		/// </summary>
		[JsonProperty("inOutSense", Required = Required.Always)]
		public ISdcInOutSense InOutSense { get; set; } = new SdcInOutSense();
		
		/// <summary>
		/// Title: Id
		/// </summary>
		[JsonProperty("id", Required = Required.Always)]
		public ulong Id { get; set; }
		public SdcEllipse() {}
		/// <summary>
		/// Each vector is cloned separately through ICloneable. The casts throw if a member does
		/// not implement ICloneable or if its Clone returns another type. A null member throws
		/// NullReferenceException.
		/// </summary>
		public virtual object Clone() {
			return new SdcEllipse() {
				Position = (ISdcVector3)((System.ICloneable)this.Position).Clone(),
				Normal = (ISdcVector3)((System.ICloneable)this.Normal).Clone(),
				MajorDiameter = this.MajorDiameter,
				MinorDiameter = this.MinorDiameter,
				MajorAxisVector = (ISdcVector3)((System.ICloneable)this.MajorAxisVector).Clone(),
				InOutSense = (ISdcInOutSense)((System.ICloneable)this.InOutSense).Clone(),
				Id = this.Id};
		}
		/// <summary>
		/// Returns SdcStaticJsonType, so the instance tag and the static tag never differ.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;	
	}
}
