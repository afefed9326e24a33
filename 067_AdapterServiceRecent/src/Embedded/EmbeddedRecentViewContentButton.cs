/*
 * Describes the icon button for the recent view: its icon name, tooltip, path data and activation
 * handlers, with OrderByWeight left null.
 */
namespace Adapter.Service.Recent.Embedded {
	using System;
	using Adapter.Service.Recent.Properties;
	using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;

	public class EmbeddedRecentViewContentButton : IEmbeddedContentViewButton {
		/// <inheritdoc />
		public string OrderByWeight { get; set; }

		/// <inheritdoc />
		public string IconName { get; set; } = "Name";

		/// <inheritdoc />
		public string IconToolTip { get; set; } = "Tooltip";

		/// <inheritdoc />
		public string IconPathData { get; set; } =
			"M3,6V22H21V24H3A2,2 0 0,1 1,22V6H3M16,9H21.5L16,3.5V9M7,2H17L23,8V18A2,2 0 0,1 21,20H7C5.89,20 5,19.1 5,18V4A2,2 0 0,1 7,2M7,4V18H21V11H14V4H7Z";

		/// <inheritdoc />
		public Action OnIconActivatedAction { get; set; }

		/// <inheritdoc />
		public Action OnIconDeactivatedAction { get; set; }

		public EmbeddedRecentViewContentButton() {
			// Both handlers start as empty delegates, so invoking either before one is assigned
			// does nothing instead of throwing.
			OnIconActivatedAction = () => { };
			OnIconDeactivatedAction = () => { };
		}
	}
}
