using PCDLRN;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Models
{
    /// <summary>
    /// A plan item (feature, alignment, dimension, probe, comment...) that builds the element whose
    /// command CommandsCreator inserts into the part program.
    /// </summary>
    public interface IPcdCommandGenerator
    {
        Element CreateElement(PartProgram prg);
    }
}
