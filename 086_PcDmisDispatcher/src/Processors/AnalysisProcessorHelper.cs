/*
 * Static, stateless helpers that translate SDC schema enum values for a tolerance or datum
 * reference into the strings and enum values used when building PC-DMIS tolerance commands. The
 * methods cover material modifiers, tolerance symbols, zone shapes and flatness-per-unit region
 * shapes. Each method is independent and needs no call order. Any input a method does not map
 * falls back to an empty string or an Undefined member, so callers must treat those as "nothing to
 * emit".
 */
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.Processors
{
    public static class AnalysisProcessorHelper
    {
        /// <summary>
        /// Maps a feature tolerance's material modifier to PC-DMIS text. The SDC "B" names become
        /// "C" spellings, so MMB gives "MMC" and LMB gives "LMC". RMB and any other value give an
        /// empty string, so a caller that appends the result adds no modifier text.
        /// </summary>
        public static string FromMaterialModifierToPcDmisString(SdcEnum_MaterialModifier__SdcASMEToleranceSection modifier)
        {
            return modifier switch
            {
                SdcEnum_MaterialModifier__SdcASMEToleranceSection.MMB => "MMC",
                SdcEnum_MaterialModifier__SdcASMEToleranceSection.LMB => "LMC",
                SdcEnum_MaterialModifier__SdcASMEToleranceSection.RMB => "",
                _ => "",
            };
        }

        /// <summary>
        /// Unlike the feature-modifier method above, datum modifiers keep the SDC spelling, so MMB
        /// gives "MMB" and LMB gives "LMB". RMB and every unmapped value return an empty string.
        /// </summary>
        public static string FromDatumMaterialModifierToPcDmisString(SdcEnum_Modifier__SdcASMEDatumReferenceCell modifier)
        {
            return modifier switch
            {
                SdcEnum_Modifier__SdcASMEDatumReferenceCell.MMB => "MMB",
                SdcEnum_Modifier__SdcASMEDatumReferenceCell.LMB => "LMB",
                SdcEnum_Modifier__SdcASMEDatumReferenceCell.RMB => "",
                _ => "",
            };  
        }
        /// <summary>
        /// Translates the SDC tolerance symbol one-to-one into the PC-DMIS segment type. Most names
        /// match exactly, but the two profile symbols map to names with an extra "A": ProfileOfLine
        /// becomes ProfileOfALine and ProfileOfSurface becomes ProfileOfASurface. Any symbol
        /// without a case returns Undefined.
        /// </summary>
        public static ToleranceCommandSegmentType FromCruiserToleranceSymbolToPcDmisType(SdcEnum_ToleranceSymbol__SdcToleranceSymbol cruiserSymbol)
        {
            // This initial value is always overwritten, because the default branch also assigns
            // Undefined.
            ToleranceCommandSegmentType type = ToleranceCommandSegmentType.Undefined;

            switch (cruiserSymbol)
            {
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Angularity:
                    type = ToleranceCommandSegmentType.Angularity;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Circularity:
                    type= ToleranceCommandSegmentType.Circularity;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.CircularRunout:
                    type = ToleranceCommandSegmentType.CircularRunout;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Concentricity:
                    type = ToleranceCommandSegmentType.Concentricity;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Cylindricity:
                    type = ToleranceCommandSegmentType.Cylindricity;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Flatness:
                    type = ToleranceCommandSegmentType.Flatness;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Parallelism:
                    type = ToleranceCommandSegmentType.Parallelism;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Perpendicularity:
                    type = ToleranceCommandSegmentType.Perpendicularity;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Position:
                    type = ToleranceCommandSegmentType.Position;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.ProfileOfLine:
                    type = ToleranceCommandSegmentType.ProfileOfALine;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.ProfileOfSurface:
                    type = ToleranceCommandSegmentType.ProfileOfASurface;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Straightness:
                    type = ToleranceCommandSegmentType.Straightness;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Symmetry:
                    type = ToleranceCommandSegmentType.Symmetry;
                    break;
                case SdcEnum_ToleranceSymbol__SdcToleranceSymbol.TotalRunout:
                    type = ToleranceCommandSegmentType.TotalRunout;
                    break;
                default:
                    type = ToleranceCommandSegmentType.Undefined;
                    break;
            }
            return type;
        }

        /// <summary>
        /// Maps the four SDC zone shapes (Planar, Diameter, SphericalDiameter, RadialArc) to
        /// PC-DMIS shapes with the same names. Any other value returns Undefined, so callers should
        /// check for Undefined before using the shape.
        /// </summary>
        public static ToleranceSegmentZoneShape FromZoneShapeEnumToPcDmisZoneShape(SdcEnum_ZoneShape__SdcASMEToleranceSection cruiserSymbol)
        {
            ToleranceSegmentZoneShape type = ToleranceSegmentZoneShape.Undefined;
            switch (cruiserSymbol)
            {
                case SdcEnum_ZoneShape__SdcASMEToleranceSection.Planar:
                    type = ToleranceSegmentZoneShape.Planar;
                    break;
                case SdcEnum_ZoneShape__SdcASMEToleranceSection.Diameter:
                    type = ToleranceSegmentZoneShape.Diameter;
                    break;
                case SdcEnum_ZoneShape__SdcASMEToleranceSection.SphericalDiameter:
                    type = ToleranceSegmentZoneShape.SphericalDiameter;
                    break;
                case SdcEnum_ZoneShape__SdcASMEToleranceSection.RadialArc:
                    type = ToleranceSegmentZoneShape.RadialArc;
                    break;
                default:
                    type = ToleranceSegmentZoneShape.Undefined;
                    break;
            }
            return type;
        }

        /// <summary>
        /// The argument is nullable, so a tolerance without a flatness-per-unit region can be
        /// passed straight in and gets Undefined back.
        /// </summary>
        public static ToleranceSegmentFlatnessPerUnitShape FromFlatnessPerUnitShapeToPcDmisFlatnessPerUnitShape(SdcEnum_FlatnessRegionShape__SdcASMEToleranceSection? flatnessRegionShape)
        {
            ToleranceSegmentFlatnessPerUnitShape type = ToleranceSegmentFlatnessPerUnitShape.Undefined;
            // Returns early when no region shape is present, leaving the Undefined default from
            // the line above.
            if (flatnessRegionShape == null)
            {
                return type;
            }
            
            // The switch has no default branch. A value other than Square, Rectangle or Circular
            // matches no case, so the Undefined assigned at the start is returned.
            switch (flatnessRegionShape)
            {
                case SdcEnum_FlatnessRegionShape__SdcASMEToleranceSection.Square:
                    type=ToleranceSegmentFlatnessPerUnitShape.Square;
                    break;
                case SdcEnum_FlatnessRegionShape__SdcASMEToleranceSection.Rectangle:
                    type= ToleranceSegmentFlatnessPerUnitShape.Rectangle;
                    break;
                case SdcEnum_FlatnessRegionShape__SdcASMEToleranceSection.Circular:
                    type = ToleranceSegmentFlatnessPerUnitShape.Circular;
                    break;
            }

            return type;
        }
    }
}
