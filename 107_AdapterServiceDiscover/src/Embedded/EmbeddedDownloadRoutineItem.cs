/*
 * Provides a tile action that downloads the selected routine's file into the routine's local
 * folder. Once that file exists there, the same action opens Explorer with the file selected
 * instead. The host's ValidateSelected, ValidateMouseOver, CanExecute and Execute calls store a
 * node in SelectedNode, and the validation calls also run ValidateButton, which rebuilds Caption,
 * Tooltip, icon and Command from IsDownloaded. IsDownloaded and OnOpen derive the local file the
 * same way: the last segment of the remote URI's local path joined to the node's LocalPath. A
 * download runs on a pool thread, marks the matching routine node busy, then passes the discover
 * service to colleagues through the mediator.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Input;
using Adapter.Service.Discover.Models;
using Adapter.Service.Discover.Models.WebModels;
using Adapter.Service.Discover.Properties;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.View.Embedded;
using Honeycomb.Sdk.v1_2.Analytics;
using NLog;

namespace Adapter.Service.Discover.Embedded
{
    public class EmbeddedDownloadRoutineItem : IEmbeddedTileSettingsItem, IEmbeddedTileItem, IEmbeddedTileActionItem, IEmbeddedTileImmediateAction
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
        private readonly IHoneycombContainer _container;
        private readonly ITelemetryClient _telemetryClient;
        private readonly ServiceDiscover _serviceDiscover;
        private readonly IMediator _mediator;

        /// <summary>
        /// Replaced on every ValidateButton call, so a reference taken before a selection change
        /// still points at the previous action and its own enablement check.
        /// </summary>
        public ICommand Command { get; set; }

        public bool IsChecked { get; set; }
        public string Caption { get; set; } = Resources.EmbeddedDownloadRoutineItem_Caption_Download;
        public string CheckedIconPathData { get; set; }

        public string Tooltip { get; set; } = Resources.EmbeddedDownloadRoutineItem_Download_in_local_user_folder;

        public string IconPathData { get; set; } = "M10,2H14A2,2 0 0,1 16,4V6H20A2,2 0 0,1 22,8V19A2,2 0 0,1 20,21H4C2.89,21 2,20.1 2,19V8C2,6.89 2.89,6 4,6H8V4C8,2.89 8.89,2 10,2M14,6V4H10V6H14M12,19L17,14H14V10H10V14H7L12,19Z";

        /// <summary>
        /// Only stores the dependencies; Command stays null until a validation call first runs
        /// ValidateButton.
        /// </summary>
        public EmbeddedDownloadRoutineItem(IHoneycombContainer i_Container, ITelemetryClient i_TelemetryClient, ServiceDiscover i_ServiceDiscover, IMediator i_Mediator)
        {
            _container = i_Container;
            _telemetryClient = i_TelemetryClient;
            _serviceDiscover = i_ServiceDiscover;
            _mediator = i_Mediator;
        }

        /// <summary>
        /// Overwritten by every validation call, including CanExecute, so it holds the last node
        /// the host asked about.
        /// </summary>
        public DiscoveryRoutineNode SelectedNode { get; set; }

        private void OnBusyStateEvent(Honeycomb.Sdk.v1_2.HostApplication.IHostApplication i_Sender, bool i_IsBusy)
        {
            (Command as RelayCommand).RaiseCanExecuteChanged();
        }

        private void OnDownloadFiles()
        {
            // The node is looked up again by name in the service's routine list so the busy flag
            // lands on that list's instance. If the service or its node set is null, the
            // null-conditional chain yields null and nothing starts; a name with no match also
            // starts nothing.
            INode selectedItem = _serviceDiscover?.DiscoveryNodes?.AllDiscoveryRoutinesNodes.FirstOrDefault(i_Node => i_Node.Name.Equals(SelectedNode.Name));
            if (selectedItem is DiscoveryRoutineNode selectedRoutine)
            {
                // OnDownloadFiles returns at once and the work runs on the thread pool.
                // DownloadFile catches its own exceptions, so IsBusy is reset to false even when
                // the download fails.
                Task.Run(async () =>
                {
                    selectedRoutine.IsBusy = true;
                    await DownloadFile(selectedRoutine.Name, selectedRoutine.FileName, selectedRoutine.LocalPath);
                    selectedRoutine.IsBusy = false;
                    // The service sent to colleagues comes from the container rather than the
                    // injected _serviceDiscover, and is null when no ServiceDiscover is
                    // registered.
                    var service = _container.Services.OfType<ServiceDiscover>().FirstOrDefault();

                    await _mediator.NotifyColleagues(MessageSecurity.Low, service);
                });
            }
        }

        /// <summary>
        /// A file already present locally gives the open-folder caption, tooltip and icon bound to
        /// OnOpen; otherwise the download ones bound to OnDownloadFiles. Both commands check
        /// enablement through CanExecute(SelectedNode), which runs ValidateMouseOver and so
        /// rebuilds the button again.
        /// </summary>
        private void ValidateButton()
        {
            if (IsDownloaded)
            {
                Caption = Resources.DetailsView_OpenFolderExplorer_Button;
                Tooltip = Resources.DetailsView_OpenFolderExplorer_Button;
                IconPathData = "M14,3V5H17.59L7.76,14.83L9.17,16.24L19,6.41V10H21V3M19,19H5V5H12V3H5C3.89,3 3,3.9 3,5V19A2,2 0 0,0 5,21H19A2,2 0 0,0 21,19V12H19V19Z";
                Command = new RelayCommand(OnOpen, () => CanExecute(SelectedNode, null));
            }
            else
            {
                Caption = Resources.EmbeddedDownloadRoutineItem_Caption_Download;
                Tooltip = Resources.EmbeddedDownloadRoutineItem_Download_in_local_user_folder;
                IconPathData = "M10,2H14A2,2 0 0,1 16,4V6H20A2,2 0 0,1 22,8V19A2,2 0 0,1 20,21H4C2.89,21 2,20.1 2,19V8C2,6.89 2.89,6 4,6H8V4C8,2.89 8.89,2 10,2M14,6V4H10V6H14M12,19L17,14H14V10H10V14H7L12,19Z";
                Command = new RelayCommand(OnDownloadFiles, () => CanExecute(SelectedNode, null));
            }
        }

        public void OnOpen()
        {
            Uri uri = new Uri(SelectedNode.FileName);
            string fullFilename = Path.Combine(SelectedNode.LocalPath, new FileInfo(uri.LocalPath).Name);

            if (!File.Exists(fullFilename))
            {
                return;
            }

            // The '#' marks become double quotes, so Explorer gets /select, "path" and a path with
            // spaces stays one argument.
            string argument = "/select, #" + fullFilename + "#";
            Process.Start("explorer.exe", argument.Replace('#', '"'));
        }

        /// <summary>
        /// A null or empty remote name returns before any telemetry is sent. Otherwise the method
        /// tracks an event, checks that the file exists, and downloads it to the same local name
        /// that OnOpen and IsDownloaded compute. Any exception, including one from a malformed URI,
        /// is logged and swallowed, so callers learn the outcome only through IsDownloaded.
        /// </summary>
        private async Task DownloadFile(string i_NodeName, string i_RemoteFullFilename, string i_LocalPath)
        {
            if (string.IsNullOrEmpty(i_RemoteFullFilename))
            {
                return;
            }

            try
            {
                _telemetryClient.TrackEvent("DownloadingFile", new Dictionary<string, string> { { "WebLinkUrl", i_RemoteFullFilename }, { "WebLinkName", i_NodeName } }, null);

                Uri uri = new Uri(i_RemoteFullFilename);
                string localFullFilename = Path.Combine(i_LocalPath, new FileInfo(uri.LocalPath).Name);

                // A new default server description (Port 80, Server null) and a new HttpService
                // are created for each call, so nothing is shared between downloads.
                DefaultRemoteServer server = new DefaultRemoteServer();
                Services.WebServices.HttpService service = (new Services.WebServices.HttpService());

                // A missing remote file is logged and the method returns before the download call,
                // so no local file is requested.
                if (!await service.RemoteFileExist(server, i_RemoteFullFilename))
                {
                    Logger.Error("Cannot find (" + i_RemoteFullFilename + ") on the server");
                    return;
                }

                await service.DownloadFileAsync(server, i_RemoteFullFilename, localFullFilename, null, null);
            }
            catch (Exception aException)
            {
                Logger.Error(aException, "Could not copy (" + i_RemoteFullFilename + ")");
            }
        }

        #region IEmbeddedTileActionItem
        /// <summary>
        /// Accepts only a concrete List&lt;INode&gt; holding exactly one node; any other IList
        /// returns false. A single non-routine node still runs ValidateButton with a null
        /// selection, which gives the download state, and then returns false.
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

            SelectedNode = nodeCollction.FirstOrDefault(i_Node => i_Node is DiscoveryRoutineNode) as DiscoveryRoutineNode;

            ValidateButton();
            return SelectedNode != null;
        }
        #endregion

        #region IEmbeddedTileImmediateAction
        /// <summary>
        /// Stores the hovered node, or null if it is not a DiscoveryRoutineNode, and rebuilds the
        /// button for it.
        /// </summary>
        public System.Boolean ValidateMouseOver(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            SelectedNode = i_Node as DiscoveryRoutineNode;
            ValidateButton();
            return SelectedNode != null;
        }

        public bool CanExecute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // SelectedNode is refreshed from the given node before the downloaded state is checked.
            return ValidateMouseOver(i_Node, i_CancellationToken, i_Progress) || IsDownloaded;
        }

        /// <summary>
        /// A node that is not a DiscoveryRoutineNode skips the refresh, so the action runs on the
        /// SelectedNode left by the previous validation. IsDownloaded then chooses between opening
        /// and downloading.
        /// </summary>
        public void Execute(INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            if (i_Node is DiscoveryRoutineNode)
            {
                ValidateMouseOver(i_Node, i_CancellationToken, i_Progress);
            }

            if (IsDownloaded)
            {
                OnOpen();
            }
            else
            {
                OnDownloadFiles();
            }
        }

        /// <summary>
        /// A null selection or an empty FileName gives false. A FileName that is not an absolute
        /// URI makes the Uri constructor throw to the caller, because this getter has no catch.
        /// </summary>
        public bool IsDownloaded
        {
            get
            {
                if (SelectedNode == null || string.IsNullOrEmpty(SelectedNode.FileName))
                {
                    return false;
                }

                Uri uri = new Uri(SelectedNode.FileName);
                return File.Exists(Path.Combine(SelectedNode.LocalPath, new FileInfo(uri.LocalPath).Name));
            }
        }
        #endregion
    }
}
