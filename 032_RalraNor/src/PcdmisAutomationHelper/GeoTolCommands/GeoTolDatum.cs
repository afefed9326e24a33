/*
 * Holds one datum reference of a geometric tolerance segment and moves it to and from the GeoTol's
 * PCDLRN command. Every field is addressed by the segment through a "SEG=n" qualifier and by the
 * datum's slot, 1 to 3. The two private helpers turn that slot into slot-specific field types.
 * ToCommand and FromCommand visit the same fields in the same order: name, material boundary,
 * material condition size, then translation modifier.
 */
using PCDLRN;
using static PcdmisAutomationHelper.GeoTolCommands.Extensions;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolDatum
    {
        /// <summary>
        /// Feature name (i.e. A)
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// Material boundary (RFS/MMB/LMB)
        /// </summary>
        public BoundarySymbolType MaterialBoundary { get; set; }
        /// <summary>
        /// Material condition size (MMB/LMB)
        /// </summary>
        public double MaterialConditionSize { get; set; }
        /// <summary>
        /// TR
        /// </summary>
        public bool HasTranslationModifier { get; set; }

        public GeoTolDatum()
        {

        }

        public GeoTolDatum(string name, BoundarySymbolType boundary)
        {
            Name = name;
            MaterialBoundary = boundary;
        }

        public void ToCommand(GeoTol geoTol, int segmentIndex, int datumIndex)
        {
            geoTol.DatumToCommand(Name, segmentIndex, datumIndex);
            // Boundary and size use slot-specific field types at index 0, while the translation
            // modifier shares one field type and is indexed by datumIndex instead.
            geoTol.PcdCommand.SetToggleStringEx(MaterialBoundary.ToIntPlusOne(), GetDatumModifier(datumIndex), 0, $"SEG={segmentIndex}");
            geoTol.PcdCommand.PutTextEx(MaterialConditionSize.ToString(), GetMaterialConditionSize(datumIndex), 0, $"SEG={segmentIndex}");
            // Only "TR" reads back as true in FromCommand; "__" stands for no modifier.
            geoTol.PcdCommand.PutTextEx(HasTranslationModifier ? "TR" : "__", ENUM_FIELD_TYPES.TRANSLATION_MODIFIER, datumIndex, $"SEG={segmentIndex}");
        }

        public void FromCommand(GeoTol geoTol, int segmentIndex, int datumIndex)
        {
            geoTol.DatumFromCommand(this, () => Name, segmentIndex, datumIndex);
            var boundary = geoTol.PcdCommand.GetTextEx(GetDatumModifier(datumIndex), 0, $"SEG={segmentIndex}");
            // Field text uses MMC and LMC while the enum uses MMB and LMB; any unrecognised text,
            // including "__", falls back to RFS.
            MaterialBoundary = boundary switch
            {
                "RFS" => BoundarySymbolType.RFS,
                "MMC" => BoundarySymbolType.MMB,
                "LMC" => BoundarySymbolType.LMB,
                "__" => BoundarySymbolType.RFS, // Attempts to emulate DMIS behavior of default RFS
                _ => BoundarySymbolType.RFS
            };
            MaterialConditionSize = geoTol.PcdCommand.GetTextEx(GetMaterialConditionSize(datumIndex), 0, $"SEG={segmentIndex}").ToDouble();
            HasTranslationModifier = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.TRANSLATION_MODIFIER, datumIndex, $"SEG={segmentIndex}") == "TR";
        }

        private ENUM_FIELD_TYPES GetDatumModifier(int datumIndex)
        {
            // Slots 1 and 2 map to their own fields; 3 and any other value, including 0 or a
            // negative number, map to the datum 3 field.
            return datumIndex switch
            {
                2 => ENUM_FIELD_TYPES.DATUM2_MODIFIER,
                1 => ENUM_FIELD_TYPES.DATUM1_MODIFIER,
                _ => ENUM_FIELD_TYPES.DATUM3_MODIFIER
            };
        }

        private ENUM_FIELD_TYPES GetMaterialConditionSize(int datumIndex)
        {
            return datumIndex switch
            {
                2 => ENUM_FIELD_TYPES.DATUM2_MMB_SIZE,
                1 => ENUM_FIELD_TYPES.DATUM1_MMB_SIZE,
                _ => ENUM_FIELD_TYPES.DATUM3_MMB_SIZE
            };
        }
    }
}
