/*
 * Base class holding one static flag, _Needs_Context, initialised to true.
 */
using System;
using msclr.interop;

namespace msclr.interop
{
	class context_node_base
	{
		public static Boolean _Needs_Context=true;
		
		public context_node_base()
		{
		}
	}
}
