using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
   {
     /// <summary>
     /// A plus/minus angle characteristic. Nominal and limits are in radians, and each field marked
     /// Required.Always must be present when deserialising.
     /// </summary>
     [JsonObject]
     public class SdcPlusMinusAngleTolerance : ISdcPlusMinusAngleTolerance
       {
         [JsonIgnore]
         public const string SdcStaticJsonType = @"lanrefen.metr.characteristic:PlusMinusAngleTolerance-1.0.0";

         [JsonIgnore]
         public const string SdcBareTypeName = @"PlusMinusAngleTolerance";

         #region Public properties

         /// <summary>
         /// Feature pairs for angle tolerance
         /// </summary>
         [JsonProperty ( "featurePairs", NullValueHandling = NullValueHandling.Ignore )]
         public List<ISdcFeaturePair>  FeaturePairs { get; set; } = new List<ISdcFeaturePair> ( );

         /// <summary>
         /// Nominal value of tolerance in radians
         /// </summary>
         [JsonProperty ( "nominalRadians", Required = Required.Always )]
         public double  NominalRadians { get; set; }

         /// <summary>
         /// Upper limit (physical boundary)
         /// </summary>
         [JsonProperty ( "upperLimitRadians", Required = Required.Always )]
         public double  UpperLimitRadians { get; set; }

         /// <summary>
         /// Lower Limit (physical boundary)
         /// </summary>
         [JsonProperty ( "lowerLimitRadians", Required = Required.Always )]
         public double  LowerLimitRadians { get; set; }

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
         /// Not serialised, and the same for every instance. The JSON type tag comes from the
         /// constant.
         /// </summary>
         [JsonIgnore]
         public string SdcJsonType => SdcStaticJsonType;

         #region Public methods

         /// <summary>
         /// Creates a deep copy of the nexus object instance
         /// </summary>
         /// <returns>The cloned Nexus object instance</returns>
         public virtual object Clone() {
           // FeaturePairs gets a new list, so adding or removing entries on the copy leaves this
           // instance's list unchanged, but the list elements are the same objects. Strings and
           // numbers are copied by value.
           return new SdcPlusMinusAngleTolerance ( ) {
               FeaturePairs = FeaturePairs.ToList(),
               NominalRadians = NominalRadians,
               UpperLimitRadians = UpperLimitRadians,
               LowerLimitRadians = LowerLimitRadians,
               Id = Id,
               CharacteristicId = CharacteristicId,
               Description = Description,
               IsKeyCharacteristic = IsKeyCharacteristic,
           };
         }

         #endregion Public methods


       }
}
