/*
 * Map from uint keys to strings whose Clone builds a new instance through the copy constructor,
 * handing the current map to the base tree copy as its source.
 */
using Microsoft.VisualC.StlClr;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace cliext
{
    // TEMPLATE CLASS map
    [DefaultMember("Item")]
    internal class CloneableUintStringMap: cliext.impl.UintStringTreeMap
    {
        // CONSTRUCT FROM _Right
        public CloneableUintStringMap(CloneableUintStringMap _Right)
            : base(_Right)
        {
        }

        // CONSTRUCT EMPTY CONTAINER
        public CloneableUintStringMap()
            : base()
        {
        }

        override public object Clone()
        {
            return new CloneableUintStringMap(this);
        }
    }
}
