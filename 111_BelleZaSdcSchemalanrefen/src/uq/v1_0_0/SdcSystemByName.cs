using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// A reference to a unit system by its internal name.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcSystemByName : ISdcSystemByName
    {
        /// Static type id. (/lanrefen.uq/SystemByName:1.0.0)
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.uq:SystemByName-1.0.0";

        /// <summary>
        /// Type name without the namespace and version parts used in SdcStaticJsonType.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "SystemByName";

        /// <summary>
        /// The identifier of the system being referenced.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("system", Required = Newtonsoft.Json.Required.Always)]
        public string System { get; set; } = "";
        /// <summary>
        /// System starts as an empty string, so the required JSON property is never null on a new
        /// instance.
        /// </summary>
        public SdcSystemByName()
        {
        }

        /// <summary>
        /// Strings are immutable, so copying the property gives an independent copy.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcSystemByName()
            {
                System = this.System,
            };
        }

        #region ISdcSerializable
        /// <summary>
        /// Typename of the serialized JSON instance.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
        #endregion // ISdcSerializable
    }
}
