/*
 * Offers a tile action that passes a discovery node's Link to Process.Start and records a
 * telemetry event for it. The host's validation calls store the node in SelectedNode, and both
 * Execute and Command act on whatever was stored last. The caption and icon never change, so
 * Command is created once in the constructor.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows.Input;
using Adapter.Service.Discover.Models;
using Adapter.Service.Discover.Properties;
using Adapter.Service.Discover.Services;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Analytics;

namespace Adapter.Service.Discover.Embedded
{
    public class EmbeddedWebOpenItem : IEmbeddedTileSettingsItem, IEmbeddedTileItem, IEmbeddedTileActionItem, IEmbeddedTileImmediateAction
    {
        private readonly IHoneycombContainer _container;
        private readonly ITelemetryClient _telemetryClient;

        public ICommand Command { get; set; }
        public bool IsChecked { get; set; }
        public string Caption { get; set; } = Resources.EmbeddedWebOpenItem_Caption_Launch;
        public string CheckedIconPathData { get; set; }
        public string Tooltip { get; set; } = Resources.EmbeddedWebOpenItem_Tooltip_Launch_in_default_browser;
        public string IconPathData { get; set; } = "M10,16.5V7.5L16,12M12,2A10,10 0 0,0 2,12A10,10 0 0,0 12,22A10,10 0 0,0 22,12A10,10 0 0,0 12,2Z";

        /// <summary>
        /// Set by ValidateSelected and ValidateMouseOver; null when the last node checked was not a
        /// DiscoveryNode.
        /// </summary>
        public DiscoveryNode SelectedNode { get; set; }

        public EmbeddedWebOpenItem(IHoneycombContainer i_Container, ITelemetryClient i_TelemetryClient)
        {
            _container = i_Container;
            _telemetryClient = i_TelemetryClient;
            Command = new RelayCommand(OnOpenFile);
        }

        private void OnBusyStateEvent(Honeycomb.Sdk.v1_2.HostApplication.IHostApplication i_Sender, bool i_IsBusy)
        {
            (Command as RelayCommand).RaiseCanExecuteChanged();
        }

        /// <summary>
        /// The launch is attempted first and telemetry is tracked afterwards with the link and
        /// name. The event is recorded even when OnLaunchUrlCommand skips the link.
        /// </summary>
        private void OnOpenFile()
        {
            OnLaunchUrlCommand(SelectedNode.Link);
            _telemetryClient.TrackEvent("WebLinkLaunchEvent", new Dictionary<string, string> { { "WebLinkUrl", SelectedNode.Link }, { "WebLinkName", SelectedNode.Name } }, null);
        }

        #region IEmbeddedTileActionItem
        /// <summary>
        /// Accepts only a concrete List&lt;INode&gt; holding exactly one node, and returns true
        /// only when that node is a DiscoveryNode.
        /// </summary>
        public bool ValidateSelected(IList<INode> i_Nodes, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            if (!(i_Nodes is List<INode> nodeCollction))
            {
                return false;
            }

            if (nodeCollction.Count != 1)
            {
                return false;
            }

            SelectedNode = nodeCollction.FirstOrDefault(i_Node => i_Node is DiscoveryNode) as DiscoveryNode;

            return SelectedNode != null;
        }
        #endregion

        #region IEmbeddedTileImmediateAction
        public System.Boolean ValidateMouseOver(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            SelectedNode = i_Node as DiscoveryNode;
            return SelectedNode != null;
        }

        /// <summary>
        /// Checking enablement has a side effect: SelectedNode is replaced with the node being
        /// checked.
        /// </summary>
        public bool CanExecute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            return ValidateMouseOver(i_Node, i_CancellationToken, i_Progress);
        }

        /// <summary>
        /// The passed node is not used; the launch runs on SelectedNode from the last validation
        /// call.
        /// </summary>
        public void Execute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            OnOpenFile();
        }
        #endregion

        #region Private methods
        /// <summary>
        /// A null link, or one that fails the IsUrl extension check, returns silently. Only
        /// accepted strings are passed to Process.Start as the file to start.
        /// </summary>
        private void OnLaunchUrlCommand(string i_Url)
        {
            if (i_Url == null)
            {
                return;
            }

            if (!i_Url.IsUrl())
            {
                return;
            }

            Process.Start(i_Url);
        }
        #endregion
    }
}
