/*
 * Empty stateless marker class with a no-op constructor.
 */
namespace vc.cppcli.modopts {
	class IsChar32_t {
		public IsChar32_t() { }
	}
}
