using Adapter.Service.Discover.Models;
using Adapter.Service.Discover.Views.DetailsView;

namespace Adapter.Service.Discover.Views.DetailsView.Design
{
	/// <summary>
	/// Adds nothing to DetailsViewModel; exists as its own type for design-time use.
	/// </summary>
	public class DesignDetailsViewModel : DetailsViewModel
    {
		/// <summary>
		/// Initializes a new instance of the DesignDetailsViewModel class.
		/// </summary>
		public DesignDetailsViewModel() : base()
		{
		}
	}
}
