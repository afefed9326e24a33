/*
 * Holds one downloadable routine card: the remote file name, the local folder for its copy, and a
 * busy state. The busy state raises OnBusyStateChanged only when it actually changes. IsDownloaded
 * checks whether the file named by the last segment of FileName's URI path exists in LocalPath.
 * BrowseLocationCommand is enabled only then and opens Explorer with that file selected.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Windows.Input;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.Adapter.Service.Nodes;
using NLog;

namespace Adapter.Service.Discover.Models
{
    public partial class DiscoveryRoutineNode : INode, IHasThumbnail, IParentService, IBusy, ICard, IBusyStateChanged, IDownloadedBrowsable, IFileRemote, IFile
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Backing field that lets the setter skip the event when the value is unchanged.
        /// </summary>
        private bool _isBusy;

        public DiscoveryRoutineNode()
        {
            // The can-execute delegate reads IsDownloaded afresh each time the command is queried.
            BrowseLocationCommand = new RelayCommand(OnOpen, () => IsDownloaded);
            FileNames = new List<string> { };
            FilePath = string.Empty;
        }

        public string Name { get; set; }
        public string UID { get; set; }
        public object Data { get; set; }
        public IServiceCRUDable ParentService { get; set; }

        public bool IsBusy
        {
            get
            {
                return _isBusy;
            }

            set
            {
                // Only real changes notify: setting true, true, false raises the event twice.
                if (_isBusy != value)
                {
                    _isBusy = value;
                    OnBusyStateChanged?.Invoke(this);
                }
            }
        }

        public bool IsDownloaded
        {
            get
            {
                try
                {
                    if (!string.IsNullOrEmpty(FileName))
                    {
                        Uri uri = new Uri(FileName);
                        return File.Exists(Path.Combine(LocalPath, new FileInfo(uri.LocalPath).Name));
                    }

                    return false;
                }
                catch (Exception aException)
                {
                    Logger.Trace(aException.Message);
                    Logger.Trace(aException.StackTrace);
                    return false;
                }
            }
        }

        public ICommand BrowseLocationCommand { get; set; }
        public string Description { get; set; }
        public string ServerPath { get; set; }
        public string LocalPath { get; set; }
        public string Tag { get; set; }
        public string FileName { get; set; }
        public string Scripting { get; set; }

        /// <summary>
        /// Raised by the IsBusy setter with this node as the argument.
        /// </summary>
        public event BusyStateChangedHandler OnBusyStateChanged;

        public IList<string> FileNames { get; }
        public string FilePath { get; }

        /// <summary>
        /// Derives the name the same way as IsDownloaded, but without a catch, so a malformed
        /// FileName throws here; a missing file returns silently.
        /// </summary>
        public void OnOpen()
        {
            Uri uri = new Uri(FileName);
            string fullFilename = Path.Combine(LocalPath, new FileInfo(uri.LocalPath).Name);

            if (!File.Exists(fullFilename))
            {
                return;
            }

            string argument = "/select, #" + fullFilename + "#";
            Process.Start("explorer.exe", argument.Replace('#', '"'));
        }
    }
}
