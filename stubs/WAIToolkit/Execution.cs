// Stand-in for the toolkit SDK's CytaVik.Toolkit.Execution: the execution manager a command gets
// in DoExecute and the machine interfaces commands cast it to. Only the members the parts call.
using System.Collections.Generic;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.PartProgram;

namespace CytaVik.Toolkit.Execution
{
    /// <summary>The host's driver of the machine while a part program runs.</summary>
    public partial interface IExecutionManager
    {
        IPartProgramManager PartProgramManager { get; }

        /// <summary>Blocks until everything queued for the machine so far has been carried out.</summary>
        void WaitForAllObjectsToExecute();

        bool IsExecuting();

        /// <summary>Turns machine coordinates into the machine's scale readings.</summary>
        void ConvertPointFromMachineToScaleXYZ(ref Point3 io_Point);
    }

    public partial interface IMoveMachine
    {
        void MoveMachine(Point3 i_MovePoint, double i_Speed);
    }

    /// <summary>A manager that runs the controller's custom commands.</summary>
    public partial interface IExecuteCustomCommand
    {
    }

    /// <summary>Looks at one returned string; true ends the search.</summary>
    public delegate bool ExecutionCustomCommandReturnDelegate(string i_ReturnString);

    public partial interface IExecuteCustomCommandWithParameters
    {
        void ExecuteCustomCommandWithParameters(uint i_CommandNumber, List<int> i_ParametersA, List<double> i_ParametersB,
            ExecutionCustomCommandReturnDelegate i_ReturnDelegate);
    }

    /// <summary>Numbers of the controller's custom commands.</summary>
    public enum EXECUTE_CUSTOM_COMMANDS : uint
    {
        /// <summary>Establishes the coordinate system and points the machine at X, Y, Z.</summary>
        ec_PCDMIS_40_CNC = 9000060,
    }

    public partial interface IExecutePassthruToController
    {
        /// <summary>
        /// Sends a text to the controller and adds its replies (each ending in the terminator, at
        /// most the expected count) to the responses.
        /// </summary>
        void ExecutePassthruToController(string i_Command, string i_ResponseTerminator, int i_ExpectedResponseCount,
            bool i_WaitForResponse, SerializableList<string> io_Responses);
    }

    public partial interface ICheckCalibrationLimits
    {
        /// <summary>Each flag comes back true when that calibration figure of the program's tips is outside its limit.</summary>
        void checkCalibrationLimitsForProgram(ref bool o_CalibrationTooOld, ref bool o_TipToTipTimeDeltaTooLarge,
            ref bool o_StandardDeviationTooLarge, ref bool o_DiameterErrorTooLarge);
    }

    public partial interface IExecuteDialog
    {
        void ShowError(string i_Message, int i_Type, int i_Code);
    }
}
