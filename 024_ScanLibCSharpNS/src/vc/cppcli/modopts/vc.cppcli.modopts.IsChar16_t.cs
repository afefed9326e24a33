/*
 * Empty marker class carrying no data, and construction does nothing.
 */
namespace vc.cppcli.modopts
{
	class IsChar16_t
	{
		public IsChar16_t() {}
	}
}
