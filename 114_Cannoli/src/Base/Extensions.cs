/*
 * Tests whether a type's full interface list contains exactly the given type. For example,
 * typeof(List<int>) with typeof(IList<>) gives false, because only constructed interfaces are
 * listed.
 */
using System;
using System.Linq;

namespace Cannoli.Base
{
    public static class Extensions
    {
        [Obsolete("Use Cannoli.v5_0.Unity.Extensions instead")]
        public static bool ImplementsInterface(this Type i_Type, Type i_FaceType)
        {
            return i_Type.GetInterfaces().Any(i_T => i_T == i_FaceType);
        }
    }
}
