using LanreFen.BlueFire.Core.Interfaces;
using System;
using System.Collections.Generic;



namespace BlueFire.Core.Data.Framework
{
    /// <summary>
    /// Represents a set of joint values with units.
    /// </summary>
    [Serializable]
    public class JointUnitSet : List<IUnitValue>, IJointUnitSet
    {
    }
}
