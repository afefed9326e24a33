/*
 * Base class for the marshaling handles, with one static flag set to true.
 */
namespace msclr.interop
{
    class context_node_base
    {           
        public static bool _Needs_Context = true;
    };
}
