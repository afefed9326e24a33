namespace Adapter.Service.NewTemplate.Embedded
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Security.Principal;
    using System.Threading;
    using System.Threading.Tasks;
    using System.Windows.Input;
    using Cannoli.v5_0.Base.ViewModels.Dynamic;
    using Cannoli.v5_0.Commands;
    using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
    using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
    using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
    using Models;
    using Properties;

    /// <inheritdoc cref="IEmbeddedTileStateItem" />
    public class EmbeddedNewTemplateItem : DynamicStatusViewModelBase, IEmbeddedTileStateItem
    {
        /// <summary>
        /// Template store that receives the node when the tile is executed.
        /// </summary>
        private readonly Templates _templates;

        /// <summary>
        ///     Gets or Sets the command to execute when the user selects the tile.
        /// </summary>
        public ICommand Command { get; set; }

        /// <summary>
        ///     Gets or Sets the raw path data of the icon used in the icon cap.
        /// </summary>
        public string IconPathData { get; set; }

        /// <inheritdoc cref="IEmbeddedTileStateItem" />
        public bool IsChecked { get; set; }

        /// <inheritdoc cref="IEmbeddedTileStateItem" />
        public string CheckedIconPathData { get; set; }

        /// <inheritdoc cref="IEmbeddedTileItem" />
        protected INode SelectedNode { get; set; }

        /// <summary>
        ///     Gets or sets a value indicating whether RunAs Adminstrator.
        /// </summary>
        public bool IsRunAsAdministrator { get; private set; }

        /// <summary>
        ///     The is run as admin.
        /// </summary>
        /// <returns>
        ///     a value indicating whether is run as admin.
        /// </returns>
        public static bool IsRunAsAdmin()
        {
            // Same role check as the remove tile; evaluated once per instance in the constructor.
            var principal = new WindowsPrincipal(WindowsIdentity.GetCurrent());
            return principal.IsInRole(WindowsBuiltInRole.Administrator);
        }

        /// <inheritdoc cref="IEmbeddedTileItem" />
        public bool ValidateSelected(
            IList<INode> i_Nodes,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (!IsRunAsAdministrator)
            {
                return false;
            }

            // Only a concrete List is accepted; other IList implementations hide the tile.
            if (!(i_Nodes is List<INode> rawList))
            {
                return false;
            }

            // A template is created from exactly one node; empty and multi-selections are
            // rejected.
            if (rawList.Count != 1)
            {
                return false;
            }

            // Stored before the type check, so a node that is not a file measurement routine still
            // becomes the target.
            SelectedNode = rawList.FirstOrDefault();

            if (SelectedNode == null)
            {
                return false;
            }

            // Any file-based measurement routine qualifies, not only template nodes.
            return SelectedNode is IFileMeasurementRoutine;
        }

        /// <inheritdoc cref="IEmbeddedTileItem" />
        public bool ValidateMouseOver(
            INode i_Node,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            if (!IsRunAsAdministrator)
            {
                return false;
            }

            if (i_Node == null)
            {
                return false;
            }

            // Hovering over a qualifying node replaces the node from selection; the command uses
            // whichever was accepted last.
            if (!(i_Node is IFileMeasurementRoutine))
            {
                return false;
            }

            SelectedNode = i_Node;

            if (SelectedNode == null)
            {
                return false;
            }

            return SelectedNode is IFileMeasurementRoutine;
        }

        /// <inheritdoc cref="IEmbeddedTileItem" />
        public string Caption { get; set; } = Resources.Embedded_AddToTemplates_Caption;

        /// <inheritdoc cref="IEmbeddedTileItem" />
        public string Tooltip { get; set; } = Resources.Embedded_AddToTemplates_Tooltip;

        /// <summary>
        ///     Initializes a new instance of the <see cref="EmbeddedNewTemplateItem" /> class.
        /// </summary>
        public EmbeddedNewTemplateItem(Templates i_Templates)
        {
            _templates = i_Templates;
            // No CanExecute predicate is given, so the command stays enabled and relies on the
            // tile's validation to decide when it is shown.
            Command = new RelayCommand(async () => await OnTemplateTileItem());
            IsRunAsAdministrator = IsRunAsAdmin();
        }

        /// <summary>
        /// Adds the selected node to the templates.
        /// </summary>
        private async Task OnTemplateTileItem()
        {
            // Passes the last validated node, which may come from a hover rather than from the
            // selection.
            await _templates.OnAddTemplate(SelectedNode);
        }
    }
}
