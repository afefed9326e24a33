using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using System.Linq;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// A collection of units for measuring different quantities. Not necessarily coherent.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcUnitSystem : ISdcUnitSystem
    {
        /// Static type id. (/lanrefen.uq/UnitSystem:1.0.0)
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.uq:UnitSystem-1.0.0";

        /// <summary>
        /// Type name without the namespace and version used in SdcStaticJsonType.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "UnitSystem";

        /// <summary>
        /// The display name of the system, e.g. "International System of Units". Non standard systems may have their own custom names.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";
        /// <summary>
        /// The system from whose units these units derive. To prevent reference loops, specifying a system here should not also define a constant with that system's name.
        /// 
        /// This field may be empty for a small number of definitions, notably the abstract base unit system from which International System of Units are derived.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("inherits", Required = Newtonsoft.Json.Required.Always)]
        public SdcUnitSystem__Ref Inherits { get; set; } = SdcUnitSystem__Ref.Empty;

        /// <summary>
        /// Whether the units defined in this system are categories.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("category", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public bool? Category { get; set; } = false;

        /// <summary>
        /// Set true if this system is historical (i.e. no longer maintained) but still in use.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("historical", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public bool? Historical { get; set; } = false;

        /// <summary>
        /// Usage guideline or annotation for this system.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("notes", Required = Newtonsoft.Json.Required.Always)]
        public string Notes { get; set; } = "";
        /// <summary>
        /// Inherits starts as SdcUnitSystem__Ref.Empty rather than a default struct, so its
        /// AsString is set and the required "inherits" property has a value.
        /// </summary>
        public SdcUnitSystem()
        {
        }

        /// <summary>
        /// Inherits is a readonly struct and is copied by value. The nullable flags and strings
        /// need no deep copy.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcUnitSystem()
            {
                Name = this.Name,
                Inherits = this.Inherits,
                Category = this.Category,
                Historical = this.Historical,
                Notes = this.Notes,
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
