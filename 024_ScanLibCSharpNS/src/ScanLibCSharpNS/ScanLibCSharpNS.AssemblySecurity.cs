/*
 * Empty internal class whose constructor takes no arguments and does nothing.
 */
namespace ScanLibCSharpNS
{
	class AssemblySecurity
	{
		public AssemblySecurity() {}
	
	}
}
