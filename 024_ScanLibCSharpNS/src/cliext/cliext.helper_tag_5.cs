/*
 * Stateless marker class with a single empty parameterless constructor.
 */
namespace cliext
{
	class helper_tag_5
	{
		public helper_tag_5()
		{
		}
	}
}
