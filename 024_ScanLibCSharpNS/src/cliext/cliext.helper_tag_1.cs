/*
 * Empty marker class with no state, and constructing it does nothing.
 */
namespace cliext
{
	class helper_tag_1
	{
		public helper_tag_1() {}
	}
}
