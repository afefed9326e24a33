/*
 * Creates the output command for a straightness dimension, after adjusting its tolerances, using
 * either the legacy or the geometric tolerance builder. Copy keeps the tolerances, value and
 * partial length.
 */
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Element = RalraNor.PcdmisAutomationHelper.ClassLibrary.Element;

namespace CalypsoConverter.Models.Dimensions
{
    public class Straightness : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// The copy gets an empty ID; datums, loop and feature info are not carried over, since
        /// straightness uses no datum.
        /// </summary>
        public override Dimension Copy()
        {
            return new Straightness()
            {
                ID = "",
                UseLegacy = this.UseLegacy,
                DimensionType = this.DimensionType,
                Units = this.Units,
                GdtStardard = this.GdtStardard,
                
                RefFeature1Id = this.RefFeature1Id,
                uppertol = this.uppertol,
                lowertol = this.lowertol,
                value = this.value,
                PartialLength = this.PartialLength
            };
        }

        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            // False selects the geometric tolerance command.
            if (!this.UseLegacy)
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateGeoTolStraightness(this);
            }
            else
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateLegacyStraightness(this);
            }
        }
    }
}
