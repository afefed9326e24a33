/*
 * Declares stateless tag classes for iterator categories. Inheritance chains input, forward,
 * bidirectional and random access in that order, while output_iterator_tag and _Int_iterator_tag
 * stand alone.
 */
namespace cliext
{
	class input_iterator_tag
	{
		/// <summary>
		/// The copy constructor ignores its argument, because with no fields a copy equals a fresh
		/// instance.
		/// </summary>
		public input_iterator_tag(input_iterator_tag other)
		{
		}

		public input_iterator_tag()
		{
		}
	}
}

namespace cliext
{
	class output_iterator_tag
	{
		public output_iterator_tag(output_iterator_tag other)
		{
		}

		public output_iterator_tag()
		{
		}
	}
}

namespace cliext
{
	class forward_iterator_tag : input_iterator_tag
	{
		public forward_iterator_tag(forward_iterator_tag other)
		{
		}

		public forward_iterator_tag()
		{
		}
	}
}

namespace cliext
{
	class bidirectional_iterator_tag : forward_iterator_tag
	{
		public bidirectional_iterator_tag(bidirectional_iterator_tag other)
		{
		}

		public bidirectional_iterator_tag()
		{
		}
	}
}

namespace cliext
{
	/// <summary>
	/// Deepest tag in the chain, so an instance also counts as every tag above it.
	/// </summary>
	class random_access_iterator_tag : bidirectional_iterator_tag
	{
		public random_access_iterator_tag(random_access_iterator_tag other)
		{
		}

		public random_access_iterator_tag()
		{
		}
	}
}

namespace cliext
{
	class _Int_iterator_tag
	{
		public _Int_iterator_tag(_Int_iterator_tag other)
		{
		}

		public _Int_iterator_tag()
		{
		}
	}
}
