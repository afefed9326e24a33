/*
 * Adds to Machine the runtime state of a robot: eight inputs and outputs, motion state, operation
 * mode, step mode and port. It also adds the configuration text and calibrations. Runtime members
 * carry JsonIgnore, so JSON holds only Configuration and Calibrations. After deserialization the
 * hook first restores Machine's defaults, then makes sure Calibrations is not null.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data.Machines;
using Newtonsoft.Json;
using System;
using BlueFire.Core.Data.Calibrations;

namespace BlueFire.Core.Data.Machines
{
    /// <summary>
    /// base class for robots and extensions
    /// </summary>
    [Serializable]
    public class BaseRobot : Machine
    {
        #region Members

        /// <summary>
        /// Fixed at eight entries each and not written to JSON, so a robot loaded from JSON keeps
        /// these fresh eight-slot arrays.
        /// </summary>
        [JsonIgnore]
        public int[] Inputs { get; set; } = new int[8];
        [JsonIgnore]
        public bool[] Outputs { get; set; } = new bool[8];

        /// <summary>
        /// Normal operation mode of the machine
        /// </summary>
        [JsonIgnore]
        public MachineMotionState MachineMotionState { get; set; }

        [JsonIgnore]
        public OperationMode OperationMode { get; set; }

        [JsonIgnore]
        public bool InStepThroughMode { get; set; }

        /// <summary>
        /// Because it is ignored by JSON, a deserialized robot always keeps the initializer value
        /// 6008.
        /// </summary>
        [JsonIgnore]
        public int Port { get; set; } = 6008;

        public string Configuration { get; set; }

        #endregion

        #region Optional Elements

        public List<Calibration> Calibrations { get; set; } = new List<Calibration>();

        #endregion

        #region Func

        /// <inheritdoc />
        [System.Runtime.Serialization.OnDeserialized]
        internal void OnDeserializedMethod(System.Runtime.Serialization.StreamingContext context)
        {
            // Runs Machine's hook first, so ControllerParameter and SolverSettings exist and
            // ProgramOverride is reset to 1.0 before the list check.
            base.OnDeserializedMethod(context);

            //when request machine from socket, then the calibrations can be null
            if (Calibrations == null)
            {
                Calibrations = new List<Calibration>();
            }
        }

        #endregion Func
    }
}
