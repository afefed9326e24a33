/*
 * Creates the output command for a parallelism dimension: tolerances are adjusted to the part
 * program's settings, then UseLegacy chooses between the legacy builder and the geometric
 * tolerance builder.
 */
using CalypsoConverter.Services;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Element = RalraNor.PcdmisAutomationHelper.ClassLibrary.Element;

namespace CalypsoConverter.Models.Dimensions
{
    public class Parallelism : Dimension, IPcdCommandGenerator
    {
        Element IPcdCommandGenerator.CreateElement(PartProgram prg)
        {
            adjustTolerances(prg);
            // False selects the geometric tolerance command.
            if (!this.UseLegacy)
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateGeoTolParallelism(this);
            }
            else
            {
                return CalypsoConverter.Services.PcDmisCommands.CreateLegacyParallelism(this);
            }
        }
    }
}
