/*
 * Models runout dimensions. updateRelativeProperties turns an axial runout into a non-legacy
 * circular runout. CreateElement emits circular runout for that type and total runout for any
 * other type, each in legacy or geometric-tolerance form per UseLegacy.
 */
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Services;

namespace CalypsoConverter.Models.Dimensions
{
    public class Runout : Dimension, IPcdCommandGenerator
    {    
        /// <summary>
        /// The copy gets an empty ID and keeps the primary and secondary datums but no tertiary
        /// datum.
        /// </summary>
        public override Dimension Copy()
        {
            return new Runout()
            {
                ID = "",
                UseLegacy = UseLegacy,
                DimensionType = DimensionType,
                Units = Units,
                GdtStardard = GdtStardard,
                RefFeature1Id = RefFeature1Id,
                uppertol = uppertol,
                lowertol = lowertol,
                value = value,
                PrimaryDatum = PrimaryDatum,
                SecondaryDatum = SecondaryDatum,
            };
        }

        public override void updateRelativeProperties()
        {
            // Must run before CreateElement, or an axial runout falls through to the total-runout
            // branch.
            if (DimensionType == DimensionType.AxialRunout)
            {
                UseLegacy = false;
                DimensionType = DimensionType.CircularRunout;
            }
        }
        
        RalraNor.PcdmisAutomationHelper.ClassLibrary.Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            if (DimensionType == DimensionType.CircularRunout)
                return UseLegacy ? PcDmisCommands.CreateLegacyCircularRunout(this) :
                                   PcDmisCommands.CreateGeoTolCircularRunout(this);
            
            return UseLegacy ? PcDmisCommands.CreateLegacyTotalRunout(this) :
                               PcDmisCommands.CreateGeoTolTotalRunout(this);
        }
    }
}
