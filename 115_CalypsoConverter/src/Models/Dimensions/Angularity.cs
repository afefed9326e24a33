/*
 * Produces the angularity command for a part program: tolerances are adjusted against the program
 * first, then UseLegacy picks the legacy or the geometric-tolerance form.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Models.Dimensions
{
    public class Angularity : Dimension, IPcdCommandGenerator
    {
        RalraNor.PcdmisAutomationHelper.ClassLibrary.Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            return UseLegacy ? PcDmisCommands.CreateLegacyAngularity(this) :
                               PcDmisCommands.CreateGeoTolAngularity(this);
        }
    }
}
