/*
 * Holds a catalog made of two parts: a units-and-quantities set under the JSON key "uq" and a
 * rich-types catalog under "rt". Each part starts as a fresh default instance. Newtonsoft reads
 * and writes the two parts, and Clone returns a deep copy by cloning each part in turn.
 */
#pragma warning disable CS8602 // Dereference of a possibly null reference.
#pragma warning disable CS8603 // Possible null return if it is not a reference type.
#pragma warning disable CS8600 // Converting null literal or possible null value to non-nullable type.
#pragma warning disable CS8604 // Possible null reference argument for parameter 'path'.
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.v1_0_0
{
    [Newtonsoft.Json.JsonObjectAttribute()]
    public class SdcCatalog :
            ISdcCatalog,
            BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
            System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcStaticJsonType = "lanrefen:Catalog-1.0.0";

        [Newtonsoft.Json.JsonIgnoreAttribute]
        public const string SdcBareTypeName = "Catalog";

        /// <summary>
        /// Required.Always makes Newtonsoft fail on JSON where this key is missing or null, and the
        /// same holds for "rt" below.
        /// </summary>
        [Newtonsoft.Json.JsonPropertyAttribute("uq", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcUnitsAndQuantities Uq { get; set; } = new BelleZa.SdcSchema.lanrefen.uq.v1_0_0.SdcUnitsAndQuantities();

        [Newtonsoft.Json.JsonPropertyAttribute("rt", Required=Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcRichTypesCatalog Rt { get; set; } = new BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcRichTypesCatalog();

        /// <summary>
        /// Default ctor
        /// </summary>
        public SdcCatalog()
        {
        }

        /// <summary>
        /// Clone method
        /// </summary>
        public virtual object Clone()
        {
            // Both parts must be non-null here, because each is copied through its own Clone and
            // cast back to its interface.
            return new SdcCatalog
            {
                Uq = (BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcUnitsAndQuantities)this.Uq.Clone(),
                Rt = (BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcRichTypesCatalog)this.Rt.Clone(),
            };
        }

        /// <summary>
        /// Gives instance access to the type constant and is left out of the serialized properties.
        /// </summary>
        [Newtonsoft.Json.JsonIgnoreAttribute]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
