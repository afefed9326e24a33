using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
   {
     /// <summary>
     /// A plus/minus distance characteristic. The limits share the unit of Nominal, and each
     /// Required.Always field must be in the JSON.
     /// </summary>
     [JsonObject]
     public class SdcPlusMinusDistanceTolerance : ISdcPlusMinusDistanceTolerance
       {
         [JsonIgnore]
         public const string SdcStaticJsonType = @"lanrefen.metr.characteristic:PlusMinusDistanceTolerance-1.0.0";

         [JsonIgnore]
         public const string SdcBareTypeName = @"PlusMinusDistanceTolerance";

         #region Public properties

         /// <summary>
         /// Feature pairs which define the tolerance zone in terms of first feature pair, followed
         /// by second feature pair
         /// </summary>
         [JsonProperty ( "datumFeaturePairs", NullValueHandling = NullValueHandling.Ignore )]
         public List<ISdcDatumFeaturePair>  DatumFeaturePairs { get; set; } = new List<ISdcDatumFeaturePair> ( );

         /// <summary>
         /// Nominal value of distance tolerance in units
         /// </summary>
         [JsonProperty ( "nominal", Required = Required.Always )]
         public double  Nominal { get; set; }

         /// <summary>
         /// Upper limit (physical boundary)
         /// </summary>
         [JsonProperty ( "upperLimit", Required = Required.Always )]
         public double  UpperLimit { get; set; }

         /// <summary>
         /// Lower Limit (physical boundary)
         /// </summary>
         [JsonProperty ( "lowerLimit", Required = Required.Always )]
         public double  LowerLimit { get; set; }

         /// <summary>
         /// Distance type of the tolerance among three options
         /// </summary>
         [JsonProperty ( "distanceType" )]
         public SdcEnum_DistanceType__SdcPlusMinusDistanceTolerance  DistanceType { get; set; }

         /// <summary>
         /// Vector that represents the N-to-M distance tolerance
         /// </summary>
         [JsonProperty ( "referenceVector", NullValueHandling = NullValueHandling.Ignore )]
         public ISdcVector3  ReferenceVector { get; set; }

         /// <summary>
         /// ID for the Characteristic
         /// </summary>
         [JsonProperty ( "id", Required = Required.Always )]
         public ulong  Id { get; set; }

         /// <summary>
         /// Optional additional identification of the characteristic
         /// </summary>
         [JsonProperty ( "characteristicId", Required = Required.Always )]
         public string  CharacteristicId { get; set; } = "";

         /// <summary>
         /// Optional description of the characteristic
         /// </summary>
         [JsonProperty ( "description", Required = Required.Always )]
         public string  Description { get; set; } = "";
         /// <summary>
         /// Whether this characteristic is considered a key characteristic
         /// </summary>
         [JsonProperty ( "isKeyCharacteristic", Required = Required.Always )]
         public bool  IsKeyCharacteristic { get; set; }

         #endregion Public properties

         /// <summary>
         /// Not written to JSON. It returns the fixed type tag.
         /// </summary>
         [JsonIgnore]
         public string SdcJsonType => SdcStaticJsonType;

         #region Public methods

         /// <summary>
         /// Creates a deep copy of the nexus object instance
         /// </summary>
         /// <returns>The cloned Nexus object instance</returns>
         public virtual object Clone() {
           // DatumFeaturePairs gets a new list that holds the same elements. ReferenceVector is
           // cloned when present and stays null otherwise. Its runtime type must implement
           // ICloneable, or the cast throws InvalidCastException.
           return new SdcPlusMinusDistanceTolerance ( ) {
               DatumFeaturePairs = DatumFeaturePairs.ToList(),
               Nominal = Nominal,
               UpperLimit = UpperLimit,
               LowerLimit = LowerLimit,
               DistanceType = DistanceType,
               ReferenceVector = ReferenceVector != null ? (ISdcVector3)((ICloneable)ReferenceVector).Clone() : null,
               Id = Id,
               CharacteristicId = CharacteristicId,
               Description = Description,
               IsKeyCharacteristic = IsKeyCharacteristic,
           };
         }

         #endregion Public methods


       }
}
