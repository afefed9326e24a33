/*
 * Provides an embedded tile that opens the edit dialog for a user-defined template.
 * ValidateSelected and ValidateMouseOver each store the node they are given in SelectedNode, which
 * the command shares. When every check passes, they tell the command to re-evaluate CanExecute.
 * CanExecute repeats the node checks and also requires that the node's UID is still listed in
 * Templates.AllTemplates. Running the command hands SelectedNode to Templates.OnEditTemplate,
 * which does the actual editing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Adapter.Service.NewTemplate.Models;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Input;
using Cannoli.v5_0.Base.ViewModels.Dynamic;

// ReSharper disable once CheckNamespace
namespace Adapter.Service.NewTemplate.Embedded
{
    public class EmbeddedEditTemplateItem : DynamicStatusViewModelBase, IEmbeddedTileStateItem
    {
        #region Fields

        /// <summary>
        /// Shared template store: CanExecute looks up UIDs in its AllTemplates, and the command
        /// forwards the edit to it.
        /// </summary>
        private readonly Templates _templates;

        #endregion Fields

        #region Properties

        public string Caption { get; set; } = Properties.Resources.Embedded_EditTemplate_Caption;
        public string Tooltip { get; set; } = Properties.Resources.Embedded_EditTemplate_Tooltip;
        public ICommand Command { get; set; }
        public string IconPathData { get; set; }
        public bool IsChecked { get; set; }
        public string CheckedIconPathData { get; set; }
        /// <summary>
        /// Holds the last node seen by ValidateSelected or ValidateMouseOver, even one that later
        /// failed a check, which is why CanExecute repeats the checks before enabling the command.
        /// </summary>
        protected INode SelectedNode { get; set; }

        /// <summary>
        /// Computed once in the constructor, so a change in process elevation is seen only by a new
        /// instance.
        /// </summary>
        public bool IsRunAsAdministrator { get; private set; }
        #endregion Properties

        #region Constructors
        public EmbeddedEditTemplateItem(Templates i_Templates)
        {
            _templates = i_Templates;

            // The command's enabled state comes from CanExecute, which reads SelectedNode at the
            // moment the command is queried.
            Command = new RelayCommand(async () => await OnTemplateTileItem(), CanExecute);
            IsRunAsAdministrator = IsRunAsAdmin();
        }

        /// <summary>
        /// Checks whether the current Windows identity belongs to the built-in Administrators role;
        /// when it does not, both validate methods always return false.
        /// </summary>
        public static bool IsRunAsAdmin()
        {
            var id = System.Security.Principal.WindowsIdentity.GetCurrent();
            var principal = new System.Security.Principal.WindowsPrincipal(id);
            return principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator);
        }
        #endregion Constructors

        #region Public Methods
        public bool ValidateSelected(IList<INode> i_Nodes, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            //This tile does not support multiple select. If the passed in node list is not exactly one node this button will remain disabled and any click
            //will not have any effect.
            //Validating is the same as MouseOver

            if (!IsRunAsAdministrator) return false;

            // The pattern match accepts only a concrete List<INode>; any other IList<INode>
            // implementation returns false before the count is checked.
            if (!(i_Nodes is List<INode> nodes))
            {
                return false;
            }

            //Handle one version of this command
            if (nodes.Count != 1)
            {
                return false;
            }

            // SelectedNode is assigned before the type and flag checks, so a rejected node stays
            // stored here.
            SelectedNode = nodes.FirstOrDefault();
            //Handle one version of this command
            if (SelectedNode == null)
            {
                return false;
            }

            if (!(SelectedNode is TemplateNode selectedNode)) return false;

            // Only user-defined templates with a valid measurement routine qualify, so templates
            // loaded with UserDefined false never enable this tile.
            if (!selectedNode.UserDefined) return false;
            // Only after every check passes is the command told to re-query CanExecute, so the
            // tile state follows the newly stored node; early returns send no such notification.
            if (!selectedNode.HasValidMeasurementRoutine) return false;

            (Command as RelayCommand)?.RaiseCanExecuteChanged();
            return true;
        }

        /// <summary>
        /// Runs the same checks as ValidateSelected for a single hovered node; a null node returns
        /// false and leaves SelectedNode unchanged.
        /// </summary>
        public bool ValidateMouseOver(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            if (!IsRunAsAdministrator) return false;

            if (i_Node == null)
            {
                return false;
            }

            SelectedNode = i_Node;

            if (SelectedNode == null) return false;

            if (!(SelectedNode is TemplateNode selectedNode)) return false;

            if (!selectedNode.UserDefined) return false;
            if (!selectedNode.HasValidMeasurementRoutine) return false;

            (Command as RelayCommand)?.RaiseCanExecuteChanged();
            return true;
        }
        #endregion Public Methods

        #region Private Methods
        /// <summary>
        /// Besides the type and flag checks, this requires that the node's UID still appears in
        /// AllTemplates, so a template removed through Templates.OnRemoveItem can no longer be
        /// edited.
        /// </summary>
        bool CanExecute()
        {
            //Handle one version of this command
            if (SelectedNode == null)
            {
                return false;
            }

            //Validate template existence
            if (!_templates.AllTemplates.Any(i_X => i_X.UID.Equals(SelectedNode.UID)))
            {
                return false;
            }

            if (!(SelectedNode is TemplateNode selectedNode)) return false;

            if (!selectedNode.UserDefined) return false;

            if (!selectedNode.HasValidMeasurementRoutine) return false;

            return true;
        }

        #endregion Private Methods

        #region Public Commands
        /// <summary>
        /// Forwards the stored node; OnEditTemplate repeats its own membership and type checks and
        /// logs any exception itself, so nothing propagates to the command.
        /// </summary>
        private async Task OnTemplateTileItem()
        {
            await _templates.OnEditTemplate(SelectedNode);
        }

        #endregion Public Commands
    }
}
