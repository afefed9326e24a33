/*
 * Models a circularity dimension that can be copied and turned into a legacy or
 * geometric-tolerance command, chosen by UseLegacy after the tolerances are adjusted.
 */
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Models.Dimensions
{
    public class Circularity : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// The copy gets an empty ID and keeps the type, units, standard, first reference and
        /// tolerance values; datums are not carried over.
        /// </summary>
        public override Dimension Copy()
        {
            return new Circularity()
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
            };
        }

        RalraNor.PcdmisAutomationHelper.ClassLibrary.Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            return UseLegacy ? PcDmisCommands.CreateLegacyCircularity(this) :
                               PcDmisCommands.CreateGeoTolCircularity(this);
        }
    }
}
