using LanreFen.BlueFire.Core.Data;
using System;

namespace BlueFire.Core.Data.Machines.Controller
{
    /// <summary>
    /// Holds the settings used to seed and limit a machine controller.
    /// </summary>
    [Serializable()]
    public class ControllerParameter
    {
        #region Members
        public ControllerParameter()
        {

        }
        /// <summary>
        /// Copies the listed settings; passing null leaves all the defaults in place.
        /// </summary>
        public ControllerParameter(ControllerParameter parameters)
        {
            if (parameters != null)
            {
                ProgramOverride = parameters.ProgramOverride;
                LockExternals = parameters.LockExternals;
                LockForDrag = parameters.LockForDrag;
                ContinueOnCollision = parameters.ContinueOnCollision;
                MaxLinVelocity = parameters.MaxLinVelocity;
                // The address objects are shared with the source, not copied.
                ServiceAddress = parameters.ServiceAddress;
                DeviceAddress = parameters.DeviceAddress;
                MaxLinAcceleration = parameters.MaxLinAcceleration;
            }
        }
        /// <summary>
        /// This robot should be locked for Cartesian jogging.
        /// </summary>
        public bool LockExternals { get; set; }


        /// <summary>
        /// This robot should e locked for drag jogging.
        /// </summary>
        public bool LockForDrag { get; set; }

        /// <summary>
        /// program override
        /// </summary>
        public double ProgramOverride { get; set; } = 1.0;

        /// <summary>
        /// Continue robot motion even if a collision was detected.
        /// </summary>
        public bool ContinueOnCollision { get; set; }

        /// <summary>
        /// Linear maximum velocity
        /// </summary>
        public double MaxLinVelocity { get; set; } = 2000;

        /// <summary>
        /// Linear maximum acceleration
        /// </summary>
        public double MaxLinAcceleration { get; set; } = 10000;
        #endregion

        #region Optional Elements
        /// <summary>
        /// System address data used to properly seed controller connection.
        /// </summary>
        public IPEndPoint ServiceAddress { get; set; } = new IPEndPoint() { Address = "127.0.0.1", Port = 5001 };
        /// <summary>
        /// Robot address data used to properly seed controller connection.
        /// </summary>
        public IPEndPoint DeviceAddress { get; set; } = new IPEndPoint() { Address = "0.0.0.0" };
        #endregion

        #region Clone

        /// cloning 
        public ControllerParameter Clone()
        {
            // Shallow copy, so ServiceAddress and DeviceAddress stay shared with the original.
            return MemberwiseClone() as ControllerParameter;
        }

        #endregion
    }
}
