/*
 * Supplies the embedded view for recent items. It identifies itself as RecentViewAdapter, targets
 * the start view container, and holds the button passed to it plus a new RecentView as its
 * content.
 */
namespace Adapter.Service.Recent.Embedded {
	using System;
	using System.Threading;
	using Honeycomb.Sdk.v1_0.Adapter;
	using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
	using Honeycomb.Sdk.v1_0.Adapter.View;
	using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
	using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
	using Recent.Views.RecentView;

	public class EmbeddedRecentViewContainer : IEmbeddedStaticContentView {
		public string Identity => "RecentViewAdapter";

		/// <inheritdoc />
		/// <summary>
		///   See <see cref="EmbeddedContainerViewIds" /> for valid values or specify a string for custom containers.
		/// </summary>
		public string EmbeddedContainerViewId { get; set; }

		public IEmbeddedContentViewButton Button { get; set; }

		public IView Content { get; set; }

		public EmbeddedRecentViewContainer(IEmbeddedContentViewButton i_ContentViewButton) {
			// This is only the default, because the public setter lets a caller move the view to
			// another container id.
			EmbeddedContainerViewId = EmbeddedContainerViewIds.StartView;
			Button = i_ContentViewButton;
			Content = new RecentView();
		}

		/// <inheritdoc />
		public bool Validate(object i_Node = null, CancellationToken? i_CancellationToken = default(CancellationToken?),
				IProgress<IProgressProvider> i_Progress = null) {
			// Accepts every call, whatever node, token or progress is passed.
			return true;
		}
	}
}
