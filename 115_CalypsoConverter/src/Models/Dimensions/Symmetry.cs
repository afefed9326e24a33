/*
 * Creates the output command for a symmetry dimension, after adjusting its tolerances, using
 * either the legacy or the geometric tolerance builder. Copy keeps the tolerances and the primary
 * and secondary datums.
 */
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Element = RalraNor.PcdmisAutomationHelper.ClassLibrary.Element;

namespace CalypsoConverter.Models.Dimensions
{
    public class Symmetry : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// The copy gets an empty ID and shares the primary and secondary datum objects; no
        /// tertiary datum is copied.
        /// </summary>
        public override Dimension Copy()
        {
            return new Symmetry()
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
                PrimaryDatum = this.PrimaryDatum,
                SecondaryDatum = this.SecondaryDatum
            };
        }

        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            // False selects the geometric tolerance command.
            if (!this.UseLegacy)
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateGeolTolSymmetry(this);
            }
            else
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateLegacySymmetry(this);
            }
        }
    }
}
