/*
 * An item that holds the root link from which the tree of links and children hangs.
 */
using System;

namespace BlueFire.Core.Data.Modelling
{
    [Serializable]
    public class Model : Item
    {
        public BlueFire.Core.Data.Modelling.Components.Link Root { get; set; }

    }
}
