/*
 * Holds one tolerance-symbol enum value as a JSON-mapped object that can report its versioned type
 * tag and clone itself.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
   {
     [JsonObject]
     public class SdcToleranceSymbol : ISdcToleranceSymbol
       {
         [JsonIgnore]
         public const string SdcStaticJsonType = @"lanrefen.metr.characteristic:ToleranceSymbol-1.0.0";

         [JsonIgnore]
         public const string SdcBareTypeName = @"ToleranceSymbol";

         #region Public properties

         /// <summary>
         /// No Required setting is given, so JSON without "toleranceSymbol" leaves the enum's
         /// default value.
         /// </summary>
         [JsonProperty ( "toleranceSymbol" )]
         public SdcEnum_ToleranceSymbol__SdcToleranceSymbol  ToleranceSymbol { get; set; }

         #endregion Public properties

         [JsonIgnore]
         public string SdcJsonType => SdcStaticJsonType;

         #region Public methods

         /// <summary>
         /// Creates a deep copy of the nexus object instance
         /// </summary>
         /// <returns>The cloned Nexus object instance</returns>
         public virtual object Clone() {
           // Enums are value types, so this assignment alone makes the copy independent of the
           // original.
           return new SdcToleranceSymbol ( ) {
               ToleranceSymbol = ToleranceSymbol,
           };
         }

         #endregion Public methods


       }
}
