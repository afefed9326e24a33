/*
 * Supplies the template details view for the embedded details container. The constructor sets the
 * container id and creates the view. Validate accepts an object only when it is a BaseTemplate
 * whose UID is present in Templates.AllTemplates. It then hands the final decision to the view
 * model found as the view's DataContext. Templates must be assigned before Validate runs, because
 * Validate dereferences it directly.
 */
namespace Adapter.Service.NewTemplate.Embedded
{
    using System;
    using System.Linq;
    using System.Threading;
    using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
    using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
    using Honeycomb.Sdk.v1_0.Adapter.View;
    using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
    using Models;
    using Properties;

    /// <inheritdoc />
    public class EmbeddedTemplateDetailsViewContainer : IEmbeddedStaticContentView
    {
        /// <inheritdoc />
        public string Identity => "EmbeddedTemplateDetailsViewAdapter";

        /// <inheritdoc />
        public string EmbeddedContainerViewId { get; set; }

        /// <inheritdoc />
        public IEmbeddedContentViewButton Button { get; set; }

        /// <inheritdoc />
        public IView Content { get; set; }

        /// <summary>
        ///     Gets or Sets the Templates to validate against.
        /// </summary>
        public Templates Templates { get; set; }

        /// <summary>
        ///     Initializes a new instance of the <see cref="EmbeddedTemplateDetailsViewContainer" /> class.
        /// </summary>
        public EmbeddedTemplateDetailsViewContainer()
        {
            // Places this content in the details container of the embedded view.
            EmbeddedContainerViewId = EmbeddedContainerViewIds.DetailsView;
            Content = new Views.EmbeddedTemplateDetailsView.EmbeddedTemplateDetailsView();
        }

        /// <inheritdoc cref="IValidate" />
        /// <inheritdoc />
        public bool Validate(
            object i_Node = null,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            // Null input and any other type fail this pattern match.
            if (!(i_Node is BaseTemplate templateNode))
            {
                return false;
            }

            // Membership is decided by UID equality, not by reference.
            if (!(Templates.AllTemplates.Any(i_X => i_X.UID.Equals(templateNode.UID))))
            {
                return false;
            }

            // Content has a public setter, so a replaced view of another type makes validation
            // fail.
            if (!(Content is Views.EmbeddedTemplateDetailsView.EmbeddedTemplateDetailsView v))
            {
                return false;
            }

            // Fails when the view's DataContext is not the expected view model, for example before
            // one is assigned.
            if (!(v.DataContext is Views.EmbeddedTemplateDetailsView.EmbeddedTemplateDetailsViewModel vm))
            {
                return false;
            }

            return vm.Validate(templateNode);
        }
    }
}
