using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.generated.annotations;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
   {
     /// <summary>
     /// Groups characteristics, identified by their numeric Id values, that are evaluated together.
     /// </summary>
     [JsonObject]
     public class SdcSimultaneousEvaluation : ISdcSimultaneousEvaluation
       {
         [JsonIgnore]
         public const string SdcStaticJsonType = @"lanrefen.metr.characteristic:SimultaneousEvaluation-1.0.0";

         [JsonIgnore]
         public const string SdcBareTypeName = @"SimultaneousEvaluation";

         #region Public properties

         /// <summary>
         /// Definition of the ID's of the tolerances that must be evaluated together.
         /// </summary>
         [JsonProperty ( "toleranceIds", NullValueHandling = NullValueHandling.Ignore )]
         public List<ulong>  ToleranceIds { get; set; } = new List<ulong> ( );

         #endregion Public properties

         [JsonIgnore]
         public string SdcJsonType => SdcStaticJsonType;

         #region Public methods

         /// <summary>
         /// Creates a deep copy of the nexus object instance
         /// </summary>
         /// <returns>The cloned Nexus object instance</returns>
         public virtual object Clone() {
           // Copies the list of ulong values, so the copy is fully independent of this instance.
           return new SdcSimultaneousEvaluation ( ) {
               ToleranceIds = ToleranceIds.ToList(),
           };
         }

         #endregion Public methods


       }
}
