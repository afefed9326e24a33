/*
 * Offers a tile that removes a template from the shared Templates collection. The tile accepts a
 * single TemplateNode whose HasValidMeasurementRoutine is true, chosen by selection or by
 * hovering, and only when the process runs as administrator. ValidateSelected and
 * ValidateMouseOver store the node in SelectedNode and raise CanExecuteChanged, which makes the
 * relay command re-query CanExecute. CanExecute also requires the node's UID to appear in
 * Templates.AllTemplates. Running the command passes SelectedNode to Templates.OnRemoveItem, then
 * raises CanExecuteChanged again so the tile's enabled state is re-checked against the updated
 * collection.
 */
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
    public class EmbeddedRemoveTemplateItem : DynamicStatusViewModelBase, IEmbeddedTileStateItem
    {
        /// <summary>
        /// Shared with the rest of the adapter; CanExecute reads its AllTemplates for membership,
        /// and removal goes through it.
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
            // Checks the token of the current process, so under UAC a non-elevated administrator
            // account yields false.
            var principal = new WindowsPrincipal(WindowsIdentity.GetCurrent());
            return principal.IsInRole(WindowsBuiltInRole.Administrator);
        }

        /// <inheritdoc cref="IEmbeddedTileItem" />
        public bool ValidateSelected(
            IList<INode> i_Nodes,
            CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            // The administrator flag is captured once in the constructor and is not re-read here.
            if (!IsRunAsAdministrator)
            {
                return false;
            }

            // Only a concrete List<INode> passes; other IList implementations, such as arrays, are
            // rejected even with one node.
            if (!(i_Nodes is List<INode> rawList))
            {
                return false;
            }

            // Empty and multi-node selections are rejected before SelectedNode is touched, so the
            // previously accepted node is kept.
            if (rawList.Count != 1)
            {
                return false;
            }

            // With exactly one element, this returns that element, which may itself be null.
            SelectedNode = rawList.FirstOrDefault();

            if (SelectedNode == null)
            {
                return false;
            }

            if (!(SelectedNode is TemplateNode))
            {
                return false;
            }

            // Only after this check passes is CanExecuteChanged raised.
            if (!((TemplateNode)SelectedNode).HasValidMeasurementRoutine)
            {
                return false;
            }

            (Command as RelayCommand)?.RaiseCanExecuteChanged();

            return true;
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

            // SelectedNode is replaced before the type checks, so a hovered node that fails them
            // still becomes the node that CanExecute and the command use.
            SelectedNode = i_Node;

            if (SelectedNode == null)
            {
                return false;
            }

            if (!(SelectedNode is TemplateNode))
            {
                return false;
            }

            if (!((TemplateNode)SelectedNode).HasValidMeasurementRoutine)
            {
                return false;
            }

            (Command as RelayCommand)?.RaiseCanExecuteChanged();

            return true;
        }

        /// <inheritdoc cref="IEmbeddedTileItem" />
        public string Caption { get; set; } = Resources.Embedded_RemoveTemplate_Caption;

        /// <inheritdoc cref="IEmbeddedTileItem" />
        public string Tooltip { get; set; } = Resources.Embedded_RemoveTemplate_Tooltip;

        /// <summary>
        ///     Initializes a new instance of the <see cref="EmbeddedRemoveTemplateItem" /> class.
        /// </summary>
        public EmbeddedRemoveTemplateItem(Templates i_Templates)
        {
            _templates = i_Templates;
            // Passing CanExecute ties the tile's enabled state to SelectedNode and to the current
            // template list.
            Command = new RelayCommand(async () => await OnTemplateTileItem(), CanExecute);
            IsRunAsAdministrator = IsRunAsAdmin();
        }

        /// <summary>
        /// Repeats the TemplateNode and measurement-routine checks and adds the membership test;
        /// administrator status is not checked here.
        /// </summary>
        private bool CanExecute()
        {
            if (SelectedNode == null)
            {
                return false;
            }

            // Membership is matched by UID, so a template that has already been removed makes this
            // false.
            if (!_templates.AllTemplates.Any(i_X => i_X.UID.Equals(SelectedNode.UID)))
            {
                return false;
            }

            if (SelectedNode is TemplateNode)
            {
                if (!((TemplateNode)SelectedNode).HasValidMeasurementRoutine)
                {
                    return false;
                }
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Removes the selected template.
        /// </summary>
        private async Task OnTemplateTileItem()
        {
            // The removal is awaited first, so the re-query after it sees the collection as
            // changed by OnRemoveItem.
            await _templates.OnRemoveItem(SelectedNode);
            (Command as RelayCommand)?.RaiseCanExecuteChanged();
        }
    }
}
