using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
   {
     /// <summary>
     /// A polar tolerance zone. Origin is required in JSON, and Axis may be omitted.
     /// </summary>
     [JsonObject]
     public class SdcPolarToleranceZone : ISdcPolarToleranceZone
       {
         [JsonIgnore]
         public const string SdcStaticJsonType = @"lanrefen.metr.characteristic:PolarToleranceZone-1.0.0";

         [JsonIgnore]
         public const string SdcBareTypeName = @"PolarToleranceZone";

         #region Public properties

         [JsonProperty ( "zoneShape" )]
         public SdcEnum_ZoneShape__SdcPolarToleranceZone  ZoneShape { get; set; }

         /// <summary>
         /// Origin vector indicating the origin of the zone.
         /// </summary>
         [JsonProperty ( "origin", Required = Required.Always )]
         public ISdcVector3  Origin { get; set; } = new SdcVector3 ( );

         /// <summary>
         /// Axis along which direction from the origin point the zone extends.
         /// </summary>
         [JsonProperty ( "axis", NullValueHandling = NullValueHandling.Ignore )]
         public ISdcVector3  Axis { get; set; }

         #endregion Public properties

         /// <summary>
         /// Not serialised. It returns the fixed type tag.
         /// </summary>
         [JsonIgnore]
         public string SdcJsonType => SdcStaticJsonType;

         #region Public methods

         /// <summary>
         /// Creates a deep copy of the nexus object instance
         /// </summary>
         /// <returns>The cloned Nexus object instance</returns>
         public virtual object Clone() {
           // Origin is cloned without a null check, so it must be non-null and ICloneable here.
           // Axis is cloned only when present.
           return new SdcPolarToleranceZone ( ) {
               ZoneShape = ZoneShape,
               Origin = (ISdcVector3)((ICloneable)Origin).Clone(),
               Axis = Axis != null ? (ISdcVector3)((ICloneable)Axis).Clone() : null,
           };
         }

         #endregion Public methods


       }
}
