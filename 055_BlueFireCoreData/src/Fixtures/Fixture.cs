using BlueFire.Core.Data.Machines;
using BlueFire.Core.Data.Tools;
using LanreFen.BlueFire.Core.Data;
using System;


namespace BlueFire.Core.Data.Fixtures
{
    /// <summary>
    /// Used to serialize / deserialize a fixture item from 3dComposer. It is mechanically like a tool holding a part.
    /// </summary>
    [Serializable]
    public class Fixture : PhysicalItem
    {
        #region Optional Members

        /// <summary>
        /// Key of the part held by this fixture.
        /// </summary>
        public BfKey Part { get; set; }

        #endregion
    }
}
