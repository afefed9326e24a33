/*
 * Creates the output command for a perpendicularity dimension: tolerances are adjusted to the part
 * program's settings first, then UseLegacy chooses between the legacy builder and the geometric
 * tolerance builder.
 */
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Element = RalraNor.PcdmisAutomationHelper.ClassLibrary.Element;

namespace CalypsoConverter.Models.Dimensions
{
    public class Perpendicularity : Dimension, IPcdCommandGenerator
    {
        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            // False selects the geometric tolerance command.
            if (!this.UseLegacy)
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateGeoTolPerpendicularity(this);
            }
            else
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateLegacyPerpendicularity(this);
            }
        }
    }
}
