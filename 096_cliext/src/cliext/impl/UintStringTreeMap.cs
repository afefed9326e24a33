using Microsoft.VisualC.StlClr;
using System;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace cliext.impl
{
    // TEMPLATE CLASS map
    [DefaultMember("Item")]
    internal class UintStringTreeMap: TreePairCollection
    {
        // CONSTRUCT FROM _Right
        public UintStringTreeMap(UintStringTreeMap _Right)
            : base(_Right)
        {
        }

        // CONSTRUCT EMPTY CONTAINER
        public UintStringTreeMap()
            : base()
        {
        }

        // MAKE VALUE
        public static GenericPair<uint, string> make_value(uint _Key, String _Mapped)
        {
            // make a pair out of arguments
            return (new GenericPair<uint, string>(_Key, _Mapped));
        }
    }
}
