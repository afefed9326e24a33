namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    /// <summary>
    /// Describes an object that can be read from and written to a PC-DMIS command
    /// </summary>
    public interface IPCDCommandConvertable
    {
        /// <summary>
        /// Fills the object from the given command
        /// </summary>
        bool fromPcdmisCommand(PCDLRN.Command cmd);

        /// <summary>
        /// Writes the object into the given command
        /// </summary>
        bool toPcdmisCommand(ref PCDLRN.Command cmd);
    }

    /// <summary>
    /// Describes an object that can create its own command within a part program
    /// </summary>
    public interface IPCDCommandCreatable
    {
        /// <summary>
        /// Creates the command within the given part program
        /// </summary>
        PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram);
    }
}
