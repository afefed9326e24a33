using System;
using BlueFire.Core.Data.Calibrations;
using BlueFire.Core.Data.Framework;
using BlueFire.Core.Data.Interfaces;
using BlueFire.Core.Data.Machines.Controller;
using BlueFire.Core.Data.Modelling;
using BlueFire.Core.Data.Tools;
using LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.Math;
using ProtoBuf;
using Newtonsoft.Json;
using System.Runtime.Serialization;

namespace BlueFire.Core.Data.Machines
{
    /// <summary>
    /// base class of a machine. Is instance in a robot or a PartHolder
    /// </summary>
    [Serializable]
    public abstract class Machine : PhysicalItem, IRelevantForPlanning, ISnapable, IVisual
    {
        #region Members

        /// <summary>
        /// Runtime and shadow state are left out of JSON; only JointState and PosState are
        /// persisted.
        /// </summary>
        [JsonIgnore]
        public ConnectionState ConnectionState { get; set; }

        public JointSet JointState { get; set; }

        public Transform PosState { get; set; }

        [JsonIgnore]
        public JointSet ShadowJointState { get; set; }

        [JsonIgnore]
        public Transform ShadowPosState { get; set; }

        #endregion

        #region Optional Elements

        public JointSet HomePosition { get; set; }

        /// <summary>
        /// If the robot has a Model
        /// </summary>
        public Model Model { get; set; }

        /// <summary>
        /// Parameters for the machine controller
        /// </summary>
        public ControllerParameter ControllerParameter { get; set; } = new ControllerParameter();

        /// <summary>
        /// Solver settings for inverse kinematic calculations of this machine
        /// </summary>
        public SolverSettings SolverSettings { get; set; } = new SolverSettings();
        #endregion

        #region Func

        /// <inheritdoc />
        [OnDeserialized]
        internal void OnDeserializedMethod(StreamingContext context)
        {
            // Missing sections in older or partial data come back null, so defaults are created
            // here.
            if (ControllerParameter == null)

            {
                ControllerParameter = new ControllerParameter();
            }
            if (SolverSettings == null)
            {
                SolverSettings = new SolverSettings();
            }

            // The override is always reset to 1.0 after loading, whatever value was stored.
            ControllerParameter.ProgramOverride = 1.0;
        }
        #endregion Func

    }
}
