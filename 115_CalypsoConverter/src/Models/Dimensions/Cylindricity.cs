/*
 * Models a cylindricity dimension that can be copied and that emits a legacy or
 * geometric-tolerance command per UseLegacy once tolerances are adjusted.
 */
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Models.Dimensions
{
    public class Cylindricity : Dimension, IPcdCommandGenerator
    {
        /// <summary>
        /// Copies keep an empty ID along with the type, units, standard, first reference and
        /// tolerance values, but no datums.
        /// </summary>
        public override Dimension Copy()
        {
            return new Cylindricity()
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
            return UseLegacy ? PcDmisCommands.CreatLegacyCylindricity(this) :
                               PcDmisCommands.CreateGeoTolCylindricity(this);
        }
    }
}
