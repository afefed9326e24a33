#region Using Directives

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security.Principal;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Adapter.Service.FolderExplorer.Embedded;
using Adapter.Service.FolderExplorer.Enums;
using Adapter.Service.FolderExplorer.Extensions;
using Adapter.Service.FolderExplorer.Helpers;
using Adapter.Service.FolderExplorer.Models;
using Adapter.Service.FolderExplorer.Properties;
using Adapter.Service.FolderExplorer.Service;
using Cannoli.Services.MessageBox;
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Notification;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using Honeycomb.Shared.Interfaces;
using Microsoft.Practices.ObjectBuilder2;
using Microsoft.VisualBasic.FileIO;
using NLog;
using Color = System.Drawing.Color;
using FileNode = Adapter.Service.FolderExplorer.Models.FileNode;
using IFile = Honeycomb.Sdk.v1_0.Adapter.Service.Nodes.IFile;
using SearchOption = System.IO.SearchOption;
using WindowsPrincipal = System.Security.Principal.WindowsPrincipal;

#endregion

namespace Adapter.Service.FolderExplorer
{
    /// <summary>
    ///     Service class for browsing the files and folders of the configured folder locations
    /// </summary>
    public class ServiceFolderExplorer : Honeycomb.Sdk.v1_2.Adapter.Service.ILocalFileServiceCRUDable
    {
        private readonly IHoneycombContainer _container;

        private readonly FolderExplorerSettingsService _settingsService;
        private readonly IMediator _mediator;

        /// <summary>
        ///     Service Icon xaml path data
        /// </summary>
        private const string ServiceIcon =
            "M22,4A2,2 0 0,1 24,6V16A2,2 0 0,1 22,18H6A2,2 0 0,1 4,16V4A2,2 0 0,1 6,2H12L14,4H22M2,6V20H20V22H2A2,2 0 0,1 0,20V11H0V6H2M6,6V16H22V6H6Z";
        private const string StringSeparator = "&%^#";
        private const string CalibrateAccessSetting = "FolderExplorer.CalibrateAccess";
        private IEnumerable<string> _runnableExtensionsList;
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();
        private List<FileSystemWatcher> _watchers = new List<FileSystemWatcher>();

        /// <summary>
        ///     Initializes a new instance of the <see cref="ServiceFolderExplorer" /> class.
        /// </summary>
        /// <param name="i_Container">The container.</param>
        /// <param name="i_SettingsService">The settings service.</param>
        /// <param name="i_Mediator"></param>
        public ServiceFolderExplorer(IHoneycombContainer i_Container, FolderExplorerSettingsService i_SettingsService,IMediator i_Mediator)
        {
            _container = i_Container;
            _settingsService = i_SettingsService;
            _mediator = i_Mediator;
            Views = new List<IView>
            {
                new EmbeddedFolderExplorerDetailsOrderContainer(),
                new EmbeddedFolderExplorerFilesViewContainer()
            };
        }

        /// <summary>
        ///     Service Display Name
        /// </summary>
        public string Name => Resources.ServiceFolderExplorer_Name_ThisPC;

        /// <summary>
        ///     An identifier for this service. Used for saving views and other behaviour that needs to be unique
        /// </summary>
        public string Identity => "AdapterServiceFolderExplorer";

        /// <summary>
        ///     List of views available to this service instance
        /// </summary>
        public IList<IView> Views { get; }

        public DirectoryNode ParentNodeWatched { get; set; }

        /// <summary>
        ///     Label to display for access to the file explorers
        /// </summary>
        public string HomeElementLabel => Resources.ServiceFolderExplorer_Name_ThisPC;

        /// <summary>
        ///     CRUDable service for performing operations on the home element content
        /// </summary>
        public IServiceCRUDable HomeElementContentCRUDableService => this;

        /// <summary>
        ///     CRUDable service for performing operations on the home element content for the Start Page
        /// </summary>
        public IServiceCRUDable HomeElementStartContentCRUDableService => this;
        
        /// <summary>
        ///     List of file extensions that is enabled by all 'runnable' adapters
        /// </summary>
        public IEnumerable<string> RunnableExtensionsList
        {
            get
            {
                if (_runnableExtensionsList != null)
                {
                    return _runnableExtensionsList;
                }

                var tempList = new List<string>();

                _container.Applications.Where(i_X => i_X is IApplicationExecutable).ForEach(i_Y =>
                {
                    tempList.AddRange(i_Y.SupportedFileTypes);
                });
                _runnableExtensionsList = tempList.Distinct();
                return _runnableExtensionsList;
            }
            set => _runnableExtensionsList = value;
        }

        /// <summary>
        /// It gets the file extensions from UID from the FolderLocationItems list, 
        /// if it doesn't find it, it tries to get the extensions from the UID string. 
        /// If the UID string does not contain the extensions, it returns null
        /// </summary>
        /// <param name="i_UID"></param>
        /// <returns></returns>
        private List<string> GetDirectoryExtensionsFromUID(string i_UID)
        {
            var tempResult = _settingsService.FolderLocationItems.FirstOrDefault(i_X => i_X.Identity == i_UID);
            if (tempResult != null)
            {
                return tempResult.FileExtensions;
            }

            if (i_UID.IndexOf('[') < 0)
            {
                return null;
            }

            // Fallback parse of a UID shaped like "C:\Data[*.abc,*.xyz]": the text after the last
            // '[' is trimmed of brackets, spaces and commas, then split on commas, giving "*.abc"
            // and "*.xyz". Entries keep any space that followed a comma inside the brackets.
            var extensionList = i_UID.Split('[').LastOrDefault()?.Trim("[ ],".ToCharArray()).Split(',').ToList();
            return extensionList;
        }

        /// <summary>
        /// It gets the folder location from the UID from the FolderLocationItems list, 
        /// if it doesn't find it, it tries to get the location from the UID string. 
        /// If the UID string does not contain the extensions, it returns the UID string
        /// </summary>
        /// <param name="i_UID"></param>
        /// <returns></returns>
        private string GetDirectoryLocationFromUID(string i_UID)
        {
            var tempResult = _settingsService.FolderLocationItems.FirstOrDefault(i_X => i_X.Identity == i_UID);
            if (tempResult != null)
            {
                return tempResult.Location;
            }

            var tempIdx = i_UID.IndexOf('[');
            if (tempIdx < 0)
            {
                return i_UID;
            }

            // Everything before the first '[' is the location, so "C:\Data[*.abc]" yields
            // "C:\Data". A UID with no '[' is taken to be a plain path.
            var extensionList = i_UID.Substring(0, tempIdx);
            return extensionList;
        }
        
        /// <summary>
        ///     Performs whatever adapter defined create of the node T and data string with an optional parent
        /// </summary>
        /// <param name="i_SecurityTokens"></param>
        /// <param name="i_Parent"></param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        public Task<Tuple<INode, string>> Create<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            return Task.FromResult(new Tuple<INode, string>(null, Resources.ServiceFolderExplorer_Create_Not_Supported));
        }

        /// <summary>
        ///     Performs a adapter defined update of the node T and data string with an optional parent
        /// </summary>
        /// <param name="i_SecurityTokens"></param>
        /// <param name="i_Node">The thing we are going to update</param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        /// <returns>Tuple of Indication of Successfully completed, on failure would be followed by a string with the reason</returns>
        public Task<Tuple<bool, string>> Update(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            return Task.FromResult(GetUpdate(this, i_Node, RunnableExtensionsList, i_Progress, i_CancellationToken));
        }

        /// <summary>
        ///     Performs a query and returns a list of nodes, relies on generic T for the return type.
        /// </summary>
        /// <param name="i_SecurityTokens"></param>
        /// <param name="i_Parent"></param>
        /// <param name="i_CancellationToken"></param>
        /// <typeparam name="T">the type of node</typeparam>
        /// <param name="i_Progress"></param>
        /// <returns>Tuple of list of nodes of type T,  on failure would be followed by a string with the reason</returns>
        public Task<Tuple<IList<INode>, string>> Read<T>(IList<ISecurityToken> i_SecurityTokens, INode i_Parent = null, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null) where T : INode
        {
            return GetNodes<T>(this, i_Parent, i_Progress, i_CancellationToken);
        }

        /// <summary>
        ///     Performs an adapter defined deletion of the Node returns a success or failure along with a reason of failure
        /// </summary>
        /// <param name="i_SecurityTokens"></param>
        /// <param name="i_Node"></param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        /// <returns>Tuple of Indication of Successfully completed, on failure would be followed by a string with the reason</returns>
        public Task<Tuple<bool, string>> Delete(IList<ISecurityToken> i_SecurityTokens, INode i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            return Task.FromResult(DoDelete(this, i_Node, i_Progress, i_CancellationToken));
        }

        /// <summary>
        ///     Gets a node given a string
        /// </summary>
        /// <param name="i_UniqueIdentifier"></param>
        /// <returns></returns>
        public Task<INode> ReadFromUniqueIdentifier(IList<ISecurityToken> i_SecurityTokens, string i_UniqueIdentifier, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            // An existing file path wins over a folder location. A UID that names a configured
            // location, or that carries a "[...]" extension suffix, is resolved through the
            // settings first and then through parsing.
            if (File.Exists(i_UniqueIdentifier))
            {
                return Task.FromResult(CreateFileNode(new FileInfo(i_UniqueIdentifier), this));
            }

            var tempDirectory = GetDirectoryLocationFromUID(i_UniqueIdentifier);
            if (Directory.Exists(tempDirectory))
            {
                // The label is null when the UID is not one of the configured folder locations,
                // for example a subfolder or a parsed UID.
                var tempLocationItem = LookupFolderLocationItemByUID(i_UniqueIdentifier);
                return
                    Task.FromResult<INode>(new DirectoryNode(new DirectoryInfo(tempDirectory), this, GetDirectoryExtensionsFromUID(i_UniqueIdentifier), tempLocationItem?.Label, i_UniqueIdentifier));
            }

            return Task.FromResult((INode) null);
        }

        private FolderLocationItem LookupFolderLocationItemByUID(string i_UniqueIdentifier)
        {
            var tempResult = _settingsService.FolderLocationItems.FirstOrDefault(i_X => i_X.Identity == i_UniqueIdentifier);
            return tempResult;
        }

        /// <summary>
        ///     Update a node's thumbnail
        /// </summary>
        /// <param name="i_SecurityTokens"></param>
        /// <param name="i_Node"></param>
        /// <param name="i_ImageFullFilename"></param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        /// <returns></returns>
        public Task<bool> UpdateThumbnail(IList<ISecurityToken> i_SecurityTokens, INode i_Node, string i_ImageFullFilename, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            var lbRtVal = false;
            switch (i_Node)
            {
                case FolderExplorer.Models.FileNode tempFileNode:
                    // Blocks on the async overload. The file path does its own reload through
                    // ThumbnailLoad, while the folder path sets Data directly.
                    lbRtVal = UpdateThumbnail(tempFileNode, i_ImageFullFilename).Result;
                    break;
                case FolderExplorer.Models.DirectoryNode tempDirectoryNode:
                    lbRtVal = UpdateThumbnailFolder(tempDirectoryNode, i_ImageFullFilename); break;
            }
            
            // Force the security update to override any prior cached value
            if (lbRtVal)
            {
                // Raised only on success so that listeners re-query the node and drop any cached
                // state.
                _mediator.NotifyColleagues(MessageSecurity.SecurityUpdate, i_Node);
            }

            return Task.FromResult(lbRtVal);
        }

        /// <summary>
        ///     Whether a folder/file has the specific permission for this user
        /// </summary>
        /// <param name="i_SecurityTokens"></param>
        /// <param name="i_Permission"></param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        /// <returns></returns>
        public bool IsAllowableActivity(IList<ISecurityToken> i_SecurityTokens, IPermission i_Permission, CancellationToken? i_CancellationToken = null,
            IProgress<IProgressProvider> i_Progress = null)
        {
            // The calibrate check uses Equals while the product checks below use ==. This works
            // only if PermissionFactory hands back instances for which reference equality is
            // enough.
            if (i_Permission.Equals(PermissionFactory<ICanCalibrate>.Get()))
            {
                // Calibration defaults to AdminOnly when the setting is absent. Any enum value
                // other than None or AdminOnly grants access.
                var tempCalibrateAccess = Settings.Get(CalibrateAccessSetting, CalibrateAccess.AdminOnly);
                switch (tempCalibrateAccess)
                {
                    case CalibrateAccess.None:
                        return false;
                    case CalibrateAccess.AdminOnly:
                        return InitializeIsRunAsAdministrator();
                    default:
                        return true;
                }
            }

            if (i_Permission == PermissionFactory<Delete, IProduct>.Get())
            {
                return false;
            }

            if (i_Permission == PermissionFactory<Update, IProduct>.Get())
            {
                return false;
            }

            if (i_Permission == PermissionFactory<Create, IProduct>.Get())
            {
                return false;
            }

            // Create, update and delete on products are refused here, even though Update and
            // Delete are implemented on this service. Every other permission is allowed.
            return true;
        }

        /// <summary>
        ///     A helper method that checks if the user is running as the default administrator for this machine
        /// </summary>
        /// <returns></returns>
        public bool InitializeIsRunAsAdministrator()
        {
            var tempId = WindowsIdentity.GetCurrent();
            var tempPrincipal = new WindowsPrincipal(tempId);
            // This tests membership of the built-in Administrators role for the current token.
            // Under UAC a non-elevated process is not in that role even for an admin user.
            return tempPrincipal.IsInRole(WindowsBuiltInRole.Administrator);
        }

        /// <summary>
        ///     Gets the nodes for this module. Its either going to be the list of folder locations, or every folder/file within a folder
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_ParentService"></param>
        /// <param name="i_Parent"></param>
        /// <param name="i_Progress"></param>
        /// <param name="i_CancellationToken"></param>
        /// <returns></returns>
        private Task<Tuple<IList<INode>, string>> GetNodes<T>(IServiceCRUDable i_ParentService, INode i_Parent, IProgress<IProgressProvider> i_Progress, CancellationToken? i_CancellationToken) where T : INode
        {
            if (typeof(T) == typeof(IProduct))
            {
                if (i_Parent == null)
                {
                    // When exactly one active location exists and its folder exists, the root
                    // level is skipped and its contents are returned directly. If that folder is
                    // missing or throws, control falls through to the list below, which shows it
                    // as a MissingNode.
                    if (_settingsService.FolderLocationItems.Count(i_X => i_X.IsActive) == 1)
                    {
                        var tempItem = _settingsService.FolderLocationItems.FirstOrDefault(i_X => i_X.IsActive == true);

                        if (tempItem != null)
                        {
                            try
                            {
                                var tempDirectoryInfo = new DirectoryInfo(tempItem.Location);
                                if (tempDirectoryInfo.Exists)
                                {
                                    return Get(i_ParentService, new DirectoryNode(tempDirectoryInfo, i_ParentService, tempItem.FileExtensions, tempItem.Label, tempItem.Identity));
                                }
                            }
                            catch (Exception)
                            {
                                // ignored
                            }
                        } 
                    }

                    var tempList = new List<INode>();
                    foreach (var tempFolderLocationItem in _settingsService.FolderLocationItems)
                    {
                        if (tempFolderLocationItem.IsActive)
                        {
                            try
                            {
                                var tempDirectoryInfo = new DirectoryInfo(tempFolderLocationItem.Location);
                                if (tempDirectoryInfo.Exists)
                                {
                                    var tempDirectoryNode = new DirectoryNode(tempDirectoryInfo, i_ParentService, tempFolderLocationItem.FileExtensions, tempFolderLocationItem.Label, tempFolderLocationItem.Identity);
                                    tempList.Add(tempDirectoryNode);
                                }
                                else
                                {
                                    // Locations whose folder is absent still appear, as
                                    // MissingNode, so the user can see them. Browsing into one
                                    // shows a message and throws (see below).
                                    var tempMissingNode = new MissingNode(tempDirectoryInfo, i_ParentService, tempFolderLocationItem.FileExtensions, tempFolderLocationItem.Label, tempFolderLocationItem.Identity);
                                    tempList.Add(tempMissingNode);
                                }
                            }
                            catch (Exception)
                            {
                                // ignored
                            }
                        }
                    }

                    return Task.FromResult(new Tuple<IList<INode>, string>(tempList, null));
                }
                else if (i_Parent is DriveNode tempDriveNode)
                {
                    return Task.FromResult(DriveHelper.Get(i_ParentService, tempDriveNode));
                }
                else if (i_Parent is MissingNode)
                {
                    // Shows a modal message and then throws to abort the read. Callers must expect
                    // an exception rather than an error tuple here.
                    new MessageBoxService().Show(Resources.ServiceFolderExplorer_Missing_Folder_Message); 
                    throw new InvalidOperationException();
                }
                else if (i_Parent is DirectoryNode tempParentDirectoryNode)
                {
                    // Watchers are re-pointed at each browsed directory. Only the most recently
                    // read directory is ever watched.
                    this.SetFileWatchers(tempParentDirectoryNode);
                    return Get(i_ParentService, i_Parent);
                }
            }
            else if (typeof(T) == typeof(IFile))
            {
                // Returns the parent itself as the single file when it is a measurement-routine
                // file. Otherwise the list holds one null entry.
                return Task.FromResult(new Tuple<IList<INode>, string>(new List<INode> {i_Parent as IFileMeasurementRoutine}, string.Empty));
            }

            return Task.FromResult(new Tuple<IList<INode>, string>(null, Resources.Helper_Get_Error__no_valid_files_or_folders_found_));
        }

        /// <summary>
        /// The shortcut files directly inside the directory, or null when they can't be listed.
        /// </summary>
        private static List<string> ListShortcutFiles(DirectoryNode i_ParentDirectory)
        {
            try
            {
                return Directory.EnumerateFiles(i_ParentDirectory.DirectoryInfo.FullName, "*.lnk", SearchOption.TopDirectoryOnly).ToList();
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
                return null;
            }
        }

        /// <summary>
        /// Resolve all of the shortcuts that are folders inside of the parent dir
        /// </summary>
        /// <param name="i_ParentService"></param>
        /// <param name="i_ParentDirectory"></param>
        /// <returns></returns>
        private static Task<List<INode>> ResolveFolderShortcuts(IServiceCRUDable i_ParentService, DirectoryNode i_ParentDirectory)
        {
            var tcs = new TaskCompletionSource<List<INode>>();
            // Shell32 COM objects are created on a dedicated STA thread. The thread is never
            // joined; the task completes when the loop finishes. If EnumerateFiles fails, the
            // task completes with an empty list.
            var thread = new Thread(() =>
            {
                var tempItemsInParentDirectory = new List<INode>();
                List<string> tempShortcutFileList = ListShortcutFiles(i_ParentDirectory);
                if (tempShortcutFileList == null)
                {
                    tcs.TrySetResult(tempItemsInParentDirectory);
                    return;
                }
                foreach (var f in tempShortcutFileList)
                {
                    try
                    {
                        if (!IsShortcut(f))
                        {
                            continue;
                        }

                        var actualPath = ResolveShortcut(f);
                        var shortcutLabel = Path.GetFileNameWithoutExtension(f);
                        if (Directory.Exists(actualPath))
                        {
                            // The folder node uses the shortcut's name as its label and inherits
                            // the parent's extension filter. The shortcut becomes a folder entry
                            // pointing at the target's real path.
                            tempItemsInParentDirectory.Add(new DirectoryNode(new DirectoryInfo(actualPath), i_ParentService, i_ParentDirectory.FileExtensions, shortcutLabel));
                        }
                    }
                    catch (Exception e)
                    {
                        // Failures on a single shortcut are written to the console and skipped, so
                        // one bad link does not stop the rest.
                        Console.WriteLine(e);
                    }
                }

                tcs.TrySetResult(tempItemsInParentDirectory);
            });
            thread.SetApartmentState(ApartmentState.STA); // Set the thread to STA
            thread.Start();
            return tcs.Task;
        }

        /// <summary>
        ///     Use this method if you don't want to have every directory flooding its way into a UI control at once. Usage:
        ///     foreach(string x in EnumerateDirectories(...)) { //procces }
        /// </summary>
        /// <param name="i_ParentDirectory"></param>
        /// <param name="i_SearchPattern"></param>
        /// <param name="i_SearchOpt"></param>
        /// <returns></returns>
        private static IEnumerable<string> EnumerateDirectories(string i_ParentDirectory, string i_SearchPattern, SearchOption i_SearchOpt)
        {
            try
            {
                var tempDirs = Enumerable.Empty<string>();
                // In recursive mode subdirectories are expanded depth-first before the current
                // level's entries. Enumeration is lazy, so an access error raised during later
                // iteration is not caught by this try.
                if (i_SearchOpt == SearchOption.AllDirectories)
                {
                    tempDirs = Directory.EnumerateDirectories(i_ParentDirectory)
                        .SelectMany(i_X => EnumerateDirectories(i_X, i_SearchPattern, i_SearchOpt));
                }

                //recive all directories in "current" directory so we can return them and start the recursion
                return tempDirs.Concat(Directory.EnumerateDirectories(i_ParentDirectory, i_SearchPattern));
            }
            catch (UnauthorizedAccessException)
            {
                return Enumerable.Empty<string>();
            }
        }

        /// <summary>
        /// Perform an update on the Directory Node
        /// </summary>
        /// <param name="i_ParentService"></param>
        /// <param name="i_DirectoryNode"></param>
        /// <returns></returns>
        private static bool Update(IServiceCRUDable i_ParentService, DirectoryNode i_DirectoryNode)
        {
            // A drive root has no parent and cannot be renamed.
            if (i_DirectoryNode.DirectoryInfo.Parent == null)
            {
                return false;
            }

            if (!string.IsNullOrEmpty(i_DirectoryNode.Name))
            {
                // A rename keeps the folder in the same parent, with the node's Name as the new
                // folder name. The node's DirectoryInfo and UID are refreshed so they match the
                // new path.
                var tempPath = Path.Combine(i_DirectoryNode.DirectoryInfo.Parent.FullName, i_DirectoryNode.Name);
                try
                {
                    i_DirectoryNode.DirectoryInfo.MoveTo(tempPath);
                    i_DirectoryNode.DirectoryInfo = new DirectoryInfo(tempPath);
                    i_DirectoryNode.UID = i_DirectoryNode.DirectoryInfo.FullName.ToUid();
                    return true;
                }
                catch (Exception)
                {
                    // ignored
                }
            }

            return false;
        }

        private static bool IsShortcut(string i_Path)
        {
            var tempFullPath = Path.GetDirectoryName(i_Path);
            var tempFile = Path.GetFileName(i_Path);
            
            // This is an ordinal, case-sensitive comparison, so ".LNK" is not treated as a
            // shortcut here. The *.lnk enumeration itself is case-insensitive.
            if (!string.Equals(Path.GetExtension(i_Path), ".lnk"))
            {
                return false;
            }
          
            var shell = new Shell32.Shell();
            var folder = shell.NameSpace(tempFullPath);
            var folderItem = folder.ParseName(tempFile);
            
            // Returns false when ParseName finds nothing (null) or the item is not a link.
            return folderItem is {IsLink: true};
        }

        private static string ResolveShortcut(string i_Path)
        {
            var tempFullPath = Path.GetDirectoryName(i_Path);
            var tempFile = Path.GetFileName(i_Path);
            var shell = new Shell32.Shell();
            var folder = shell.NameSpace(tempFullPath);
            var folderItem = folder.ParseName(tempFile);
            // This assumes the item is a link; callers check IsShortcut first.
            return ((Shell32.ShellLinkObject)folderItem.GetLink).Path;
        }

        /// <summary>
        ///     Gather all the files and folders in the supplied Parent
        /// </summary>
        /// <param name="i_ParentService"></param>
        /// <param name="i_Parent"></param>
        /// <returns></returns>
        private async Task<Tuple<IList<INode>, string>> Get(IServiceCRUDable i_ParentService, INode i_Parent)
        {
            // Only directory nodes have children; anything else yields an empty list with no
            // error.
            if ((!(i_Parent is DirectoryNode tempParentDirectory)))
            {
                    return new Tuple<IList<INode>, string>(new List<INode>(), null);
            }

            var lsItemsInParentDirectory = new List<INode>();
            // Gathers the directories and files in i_Parent as long as its a directory node
            lsItemsInParentDirectory.AddRange(EnumerateDirectories(tempParentDirectory.DirectoryInfo.FullName, "*.*", SearchOption.TopDirectoryOnly)
                .Select(directory => new DirectoryInfo(directory))
                .Where(directoryInfo => (directoryInfo.Attributes & (FileAttributes.Hidden | FileAttributes.System)) == 0)
                .Select(directoryInfo => new DirectoryNode(directoryInfo, i_ParentService, tempParentDirectory.FileExtensions))
                .ToList());

            // Both shortcut scans run on their own STA threads. Only one extension pass later
            // consumes the file results, after the shortcuts are resolved.
            var shortcutFiles = await Task.Run(() => ResolveFileShortcuts(i_ParentService, tempParentDirectory));
            List<INode> subShortcutResults = await Task.Run(() => ResolveFolderShortcuts(i_ParentService, tempParentDirectory));

            lsItemsInParentDirectory.AddRange(subShortcutResults);


            // The extension list holds search patterns such as "*.abc". Path.GetExtension turns
            // "*.abc" into ".abc" and "*.*" into ".*". The second filter is needed because
            // EnumerateFiles also matches longer 8.3-style extensions, so "*.abc" can match
            // "x.abcd".
            foreach (var tempFileExtension in tempParentDirectory.FileExtensions)
            {
                var tempExtension = Path.GetExtension(tempFileExtension);
                lsItemsInParentDirectory.AddRange(tempParentDirectory.DirectoryInfo.EnumerateFiles(tempFileExtension)
                    .Where(i_X => (i_X.Attributes & (FileAttributes.Hidden | FileAttributes.System)) == 0)
                    .Where(file => tempExtension == ".*" || string.Compare(Path.GetExtension(file.Name), tempExtension, StringComparison.InvariantCultureIgnoreCase) == 0)
                    .Where(file => !file.Attributes.HasFlag(FileAttributes.System))
                    .Select(file => this.CreateFileNode(file, i_ParentService))
                    .ToList());
                // Resolved shortcut targets are added once per matching extension and skipped when
                // a node with the same UID is already present. This avoids listing a file twice
                // when it is both local and linked.
                lsItemsInParentDirectory.AddRange(shortcutFiles.Where(file => string.Equals(Path.GetExtension(file.UID), tempExtension, StringComparison.InvariantCultureIgnoreCase)).Where(file => !lsItemsInParentDirectory.Any(i_X => string.Equals(i_X.UID, file.UID))));
            }

            // The final sweep drops any node whose UID still contains ".lnk", including raw
            // shortcut files picked up by a "*.*" pattern.
            lsItemsInParentDirectory.RemoveAll(i_X => i_X.UID.Contains(".lnk"));

            return new Tuple<IList<INode>, string>(lsItemsInParentDirectory, null);
        }

        private INode CreateFileNode(FileInfo i_File, IServiceCRUDable i_ParentService)
        {
            // Files whose extension no executable application claims become plain generic files.
            if (!RunnableExtensionsList.Any(i_X => i_X.Equals(Path.GetExtension(i_File.FullName), StringComparison.InvariantCultureIgnoreCase)))
            {
                return new GenericFileNode(i_File, i_ParentService, null);
            }
            
            if (!_settingsService.UseCacheLocation)
            {
                return new MeasurementRoutineFileNode(i_File, i_ParentService, null);
            }

            try
            {
                // UNC paths are treated as remote without consulting DriveInfo, which can throw on
                // them.
                if (i_File.FullName.StartsWith(@"\\"))
                {
                    return new RemoteMeasurementRoutineFileNode(i_File, i_ParentService, null);
                }
                // DriveInfo takes the root of a local path such as "C:\x\y". Mapped network drives
                // are also treated as remote.
                var tempDriveInfo = new DriveInfo(i_File.FullName);
                return tempDriveInfo.DriveType == DriveType.Network ? 
                    new RemoteMeasurementRoutineFileNode(i_File, i_ParentService, null) : 
                    new MeasurementRoutineFileNode(i_File, i_ParentService, null);
            }
            catch (Exception tempEx)
            {
                _logger.Error(tempEx.Message);
                return new MeasurementRoutineFileNode(i_File, i_ParentService, null);
            }
        }
        
        /// <summary>
        /// Resolve all shorcut files as files
        /// </summary>
        /// <param name="i_ParentService"></param>
        /// <param name="i_ParentDirectory"></param>
        /// <returns></returns>
        private Task<List<INode>> ResolveFileShortcuts(IServiceCRUDable i_ParentService, DirectoryNode i_ParentDirectory)
        {
            var tcs = new TaskCompletionSource<List<INode>>();
            var thread = new Thread(() =>
            {
                var tempFiles = new List<INode>();
                List<string> tempShortcutFileList = ListShortcutFiles(i_ParentDirectory);
                if (tempShortcutFileList == null)
                {
                    tcs.TrySetResult(tempFiles);
                    return;
                }

                foreach (var f in tempShortcutFileList)
                {
                    try
                    {
                        if (!IsShortcut(f))
                        {
                            continue;
                        }

                        var actualPath = ResolveShortcut(f);
                        var shortcutLabel = Path.GetFileNameWithoutExtension(f);
                        if (File.Exists(actualPath))
                        {
                            // This path always yields local nodes, unlike CreateFileNode, and
                            // ignores UseCacheLocation.
                            if (RunnableExtensionsList.Any(i_X => i_X.Equals(Path.GetExtension(actualPath), StringComparison.InvariantCultureIgnoreCase)))
                            {
                                tempFiles.Add(new MeasurementRoutineFileNode(new FileInfo(actualPath), i_ParentService, shortcutLabel));
                            }
                            else
                            {
                                tempFiles.Add(new GenericFileNode(new FileInfo(actualPath), i_ParentService, shortcutLabel));
                            }
                           
                        }
                    }
                    catch (Exception e)
                    {
                        Console.WriteLine(e);
                    }
                }

                tcs.TrySetResult(tempFiles);
            });
            thread.SetApartmentState(ApartmentState.STA); // Set the thread to STA
            thread.Start();
            return tcs.Task;
        }

        /// <summary>
        ///     Allows one to update a file in a folder given a node
        /// </summary>
        /// <param name="i_ParentService"></param>
        /// <param name="i_Node"></param>
        /// <param name="i_ValidExtensionsList">The list of extensions expected</param>
        /// <param name="i_Progress"></param>
        /// <param name="i_CancellationToken"></param>
        /// <returns></returns>
        private static Tuple<bool, string> GetUpdate(IServiceCRUDable i_ParentService, INode i_Node, IEnumerable<string> i_ValidExtensionsList, IProgress<IProgressProvider> i_Progress,
            CancellationToken? i_CancellationToken)
        {
            // The file list supplied is done via a list of expected extensions
            try
            {

                switch (i_Node)
                {
                    case null:
                        return new Tuple<bool, string>(false, Resources.ServiceFolderExplorer_Create_Not_Supported);
                    case DirectoryNode tempDirectoryNode:
                        return new Tuple<bool, string>(Update(i_ParentService, tempDirectoryNode), string.Empty);
                    case MeasurementRoutineFileNode tempFileNode:
                    {
                        if (tempFileNode.FileInfo?.DirectoryName == null)
                        {
                            return new Tuple<bool, string>(false, Resources.ServiceFolderExplorer_Create_Not_Supported);
                        }

                        // Make sure the new name from the node has the same extensions but different name
                        var tempNodeExtension = new FileInfo(i_Node.Name).Extension.ToLower();
                        var tempValidExtensionsList = new List<string>();
                        i_ValidExtensionsList.ForEach(i_Ext =>
                        {
                            tempValidExtensionsList.Add(i_Ext.ToLower());
                        });
                        if (!tempValidExtensionsList.Contains(tempNodeExtension))
                        {
                            return new Tuple<bool, string>(false, Resources.Helper_Update_Invalid_extension);
                        }

                        // Make sure we move all the files with the same name over
                        var tempNodeOldFilename = Path.GetFileNameWithoutExtension(tempFileNode.FileInfo.Name);
                        // Every sibling sharing the base name is renamed together. For example,
                        // renaming "a.abc" to "b.abc" also moves "a.abc.png" to "b.abc.png" and
                        // "a.txt" to "b.txt". Because the pattern is "a.*", "a.b.c" is included as
                        // well. A file already at the target path is recycled first so the move
                        // does not fail.
                        Directory.GetFiles(tempFileNode.FileInfo.DirectoryName, tempNodeOldFilename + ".*").ForEach(i_File =>
                        {
                            var tempOldFileInfo = new FileInfo(i_File);
                            var tempNewFileName = Path.GetFileNameWithoutExtension(i_Node.Name);
                            if (tempOldFileInfo.DirectoryName == null)
                            {
                                return;
                            }

                            var tempNewPath = Path.Combine(tempOldFileInfo.DirectoryName, tempNewFileName + tempOldFileInfo.Extension);
                            if (File.Exists(tempNewPath))
                            {
                                FileSystem.DeleteFile(tempNewPath, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin);
                            }

                            File.Move(tempOldFileInfo.FullName, tempNewPath);
                        });

                        return new Tuple<bool, string>(true, string.Empty);
                    }
                }
            }
            catch (Exception)
            {
                return new Tuple<bool, string>(false, Resources.Helper_Update_Error_renaming_the_file);
            }

            return new Tuple<bool, string>(false, Resources.ServiceFolderExplorer_Create_Not_Supported);
        }

        private static Tuple<bool, string> DoDelete(ServiceFolderExplorer i_ServiceFolderExplorer, INode i_Node, IProgress<IProgressProvider> i_Progress, CancellationToken? i_CancellationToken)
        {
            try
            {
                switch (i_Node)
                {
                    case null:
                        return new Tuple<bool, string>(false, Resources.ServiceFolderExplorer_Create_Not_Supported);
                    case DirectoryNode tempDirectoryNode:
                        // Folders are sent to the recycle bin rather than removed permanently.
                        // Error dialogs only are shown to the user.
                        FileSystem.DeleteDirectory(tempDirectoryNode.DirectoryInfo.FullName, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin);
                        return new Tuple<bool, string>(true, string.Empty);
                    case MeasurementRoutineFileNode tempFileNode:
                    {
                        if (tempFileNode.FileInfo?.DirectoryName == null)
                        {
                            return new Tuple<bool, string>(false, Resources.ServiceFolderExplorer_Create_Not_Supported);
                        }

                        // Make sure we delete all the files with the same name over
                        var tempOldFilename = Path.GetFileNameWithoutExtension(tempFileNode.FileInfo.Name);
                        // Deletes every file with the same base name, which includes thumbnails
                        // and companion files.
                        Directory.GetFiles(tempFileNode.FileInfo.DirectoryName, tempOldFilename + ".*").ForEach(i_File => { FileSystem.DeleteFile(i_File, UIOption.OnlyErrorDialogs, RecycleOption.SendToRecycleBin); });

                        return new Tuple<bool, string>(true, string.Empty);
                    }
                }
            }
            catch (Exception)
            {
                return new Tuple<bool, string>(false, Resources.Helper_Delete_Error_deleting_the_file);
            }

            return new Tuple<bool, string>(false, Resources.ServiceFolderExplorer_Create_Not_Supported);
        }

        /// <summary>
        ///     Set the thumbnail on the icon
        /// </summary>
        /// <param name="i_SecurityTokens"></param>
        /// <param name="i_Node"></param>
        /// <param name="i_CancellationToken"></param>
        /// <param name="i_Progress"></param>
        /// <returns></returns>
        public async Task<bool> ThumbnailLoad(IList<ISecurityToken> i_SecurityTokens, IHasThumbnail i_Node, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            try
            {
                switch (i_Node)
                {
                    case FolderExplorer.Models.FileNode tempFileNode:
                        // A sibling image is preferred. Otherwise the shell thumbnail is requested
                        // at 256 by 256.
                        tempFileNode.Data = LoadThumbnail(tempFileNode.FileInfo) ?? WindowsThumbnailProvider.GetThumbnailBitmapImage(tempFileNode.FileInfo.FullName, 256, 256, ThumbnailOptions.None);
                        break;
                    case DirectoryNode tempDirectoryNode:
                        tempDirectoryNode.Data = LoadThumbnail(tempDirectoryNode.DirectoryInfo)?? WindowsThumbnailProvider.GetThumbnailBitmapImage(tempDirectoryNode.DirectoryInfo.FullName, 256, 256, ThumbnailOptions.None);
                        break;
                    case IRootNode _:
                        // Root nodes get the XAML path data string rather than a bitmap.
                        i_Node.Data = ServiceIcon;
                        break;
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex,ex.Message + "\n");
            }

            // Always reports success. Failures are only logged.
            return await Task.FromResult(true);
        }

        /// <summary>
        ///     Load a thumbnail image from the same directory as the file
        /// </summary>
        /// <param name="i_FileInfo"></param>
        /// <returns></returns>
        private static BitmapImage LoadThumbnail(FileInfo i_FileInfo)
        {
            if (i_FileInfo?.Directory == null)
            {
                return null;
            }

            var tempFiles = i_FileInfo.Directory.GetFiles().Where(i_X =>
                Path.GetExtension(i_X.FullName).Equals(".png", StringComparison.InvariantCultureIgnoreCase)
                || Path.GetExtension(i_X.FullName).Equals(".jpg", StringComparison.InvariantCultureIgnoreCase)
                || Path.GetExtension(i_X.FullName).Equals(".jpeg", StringComparison.InvariantCultureIgnoreCase)
                || Path.GetExtension(i_X.FullName).Equals(".bmp", StringComparison.InvariantCultureIgnoreCase)).ToList();

            foreach (var tempFile in tempFiles)
            {
                // A thumbnail is named after the full file name plus an image extension: "run.abc"
                // pairs with "run.abc.png". The match is case-sensitive.
                if (i_FileInfo.Name.Equals(Path.GetFileNameWithoutExtension(tempFile.Name)))
                {
                    return LoadImage(tempFile.FullName);
                }
            }

            // Fallback: the file's own extension is swapped for an image extension, so "run.abc"
            // tries "run.png", "run.jpeg" and so on. The first one that exists wins.
            // File.Exists(null) returns false, so no match yields null.
            var tempFilename = new[] {".png", ".jpeg", ".jpg", ".bmp"}.Select(i_X => i_FileInfo.FullName.ReplaceInsensitive(i_FileInfo.Extension, i_X)).FirstOrDefault(File.Exists);
            if (!File.Exists(tempFilename))
            {
                return null;
            }

            return LoadImage(tempFilename);
        }

        /// <summary>
        ///     Get the thumb nail from a directory
        /// </summary>
        /// <param name="i_DirectoryInfo"></param>
        /// <returns></returns>
        private static BitmapImage LoadThumbnail(DirectoryInfo i_DirectoryInfo)
        {
            // For folders the image sits beside the folder, as "Folder.png". When the folder name
            // has no dot, Extension is empty, so the replacement behaviour depends on
            // ReplaceInsensitive.
            var tempFilename = new[] {".png", ".jpeg", ".jpg", ".bmp"}.Select(i_X => i_DirectoryInfo.FullName.ReplaceInsensitive(i_DirectoryInfo.Extension, i_X)).FirstOrDefault(File.Exists);
            if (!File.Exists(tempFilename))
            {
                return null;
            }

            return LoadImage(tempFilename);
        }

        /// <summary>
        /// Read the image and set it up for use, or dispose
        /// </summary>
        /// <param name="i_ThumbnailFilename"></param>
        /// <returns></returns>
        private static BitmapImage LoadImage(string i_ThumbnailFilename)
        {
            if (!File.Exists(i_ThumbnailFilename))
            {
                return null;
            }

            var tempBitmapImage = new BitmapImage();
            tempBitmapImage.BeginInit();
            // IgnoreImageCache makes a replaced image with the same path reload. OnLoad reads the
            // file fully and releases the handle, so it can be deleted or overwritten later.
            // Freeze allows use from non-UI threads.
            tempBitmapImage.CreateOptions = BitmapCreateOptions.IgnoreImageCache;
            tempBitmapImage.UriSource = new Uri(i_ThumbnailFilename);
            //If the image loads and the DecodePixelWidth is zero, large images might appear clunky because the incorrect width causes blur due to aspect ratio conversion - so only reasonable to set width.
            tempBitmapImage.DecodePixelWidth = 150;
            tempBitmapImage.CacheOption = BitmapCacheOption.OnLoad;
            tempBitmapImage.EndInit();
            tempBitmapImage.Freeze();
            return tempBitmapImage;
        }

        public async Task<bool> UpdateThumbnail(Models.FileNode i_Node, string i_ImageFullFilename)
        {
            try
            {
                if (i_Node?.FileInfo?.Directory == null)
                {
                    return false;
                }

                // Cleanup
                i_Node.Data = null;
                // The new thumbnail is named file name plus image extension, for example
                // "run.abc.jpg", which matches the first lookup in LoadThumbnail. Old ".jpeg"
                // thumbnails are not removed here.
                var tempImageFullFilename = $"{i_Node.FileInfo.FullName}{Path.GetExtension(i_ImageFullFilename)}";
                var oldFiles = new List<FileInfo>();
                oldFiles.AddRange(i_Node.FileInfo.Directory?.GetFiles(i_Node.FileInfo.Name + ".png").ToList() ?? new List<FileInfo>());
                oldFiles.AddRange(i_Node.FileInfo.Directory?.GetFiles(i_Node.FileInfo.Name + ".jpg").ToList() ?? new List<FileInfo>());
                oldFiles.AddRange(i_Node.FileInfo.Directory?.GetFiles(i_Node.FileInfo.Name + ".bmp").ToList() ?? new List<FileInfo>());
                foreach (var oldFile in oldFiles)
                {
                    try
                    {
                        if (!File.Exists(oldFile.FullName))
                        {
                            continue;
                        }

                        File.Delete(oldFile.FullName);
                    }
                    catch (Exception ex)
                    {
                        _logger.Error(ex);
                    }
                }

                // Update
                if (i_ImageFullFilename == null)
                {
                    return await Task.FromResult(true);
                }

                // The overwrite flag matters because a ".jpeg" source is not cleaned up above.
                File.Copy(i_ImageFullFilename, tempImageFullFilename, true);

                // Force Reload
                try
                {
                    await ThumbnailLoad(null, i_Node);
                }
                catch (Exception ex)
                {
                    _logger.Error(ex);
                    return await Task.FromResult(false);
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
                return await Task.FromResult(false);
            }

            return await Task.FromResult(true);
        }

        /// <summary>
        /// Update the thumbnail for the directory icon
        /// </summary>
        /// <param name="i_Node"></param>
        /// <param name="i_ImageFullFilename"></param>
        /// <returns></returns>
        public bool UpdateThumbnailFolder(DirectoryNode i_Node, string i_ImageFullFilename)
        {
            try
            {
                if (i_Node == null)
                {
                    return false;
                }

                if (!File.Exists(i_ImageFullFilename))
                {
                    return false;
                }

                // Cleanup
                i_Node.Data = null;

                // Remove any thumbnails
                i_Node.DirectoryInfo.Delete(new[] {".png", ".jpg", ".bmp"});

                // Update
                var tempImageFullFilename = i_Node.DirectoryInfo.FullName + Path.GetExtension(i_ImageFullFilename);
                File.Copy(i_ImageFullFilename, tempImageFullFilename);

                // Force Reload
                i_Node.Data = LoadImage(i_ImageFullFilename);
                return true;
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
            }

            return false;
        }
        
        /// <summary>
        /// Turns off/On all file watchers for the watched directory node
        /// </summary>
        /// <param name="i_Suspended"></param>
        public void SuspendFileWatchers(bool i_Suspended)
        {
            if (i_Suspended)
            {
                // Suspending disposes the watchers. Resuming rebuilds them for the last watched
                // node, and does nothing if no node has been watched yet.
                ResetWatchers();
                return;
            }

            this.SetFileWatchers(ParentNodeWatched);
        }

        private void ResetWatchers()
        {
            _watchers.ForEach(i_Watcher =>
            {
                i_Watcher.Dispose();
            });
            _watchers.Clear();
        }

        /// <summary>
        /// Sets up the file watchers for the supplied directory node
        /// </summary>
        /// <param name="i_ParentNode"></param>
        private void SetFileWatchers(DirectoryNode i_ParentNode)
        {
            if (i_ParentNode == null)
            {
                return;
            }

            // Only one directory is watched at a time; the previous watchers are disposed first.
            ResetWatchers();
            ParentNodeWatched = i_ParentNode;
            try
            {
                if (!Directory.Exists(i_ParentNode.DirectoryInfo.FullName))
                {
                    return;
                }
                // This watcher sees subfolder create, delete and rename only; file events come
                // from the per-extension watchers below.
                var tempFolderWatcher = new FileSystemWatcher
                {
                    NotifyFilter = NotifyFilters.DirectoryName,
                    Path = i_ParentNode.DirectoryInfo.FullName,
                    EnableRaisingEvents = true
                };
                // Events arrive on thread-pool threads. Every change re-sends a security update
                // for the whole parent node.
                tempFolderWatcher.Renamed += (i_Sender, i_Args) => OnDirectoryChanged(i_ParentNode);
                tempFolderWatcher.Deleted += (i_Sender, i_Args) => OnDirectoryChanged(i_ParentNode);
                tempFolderWatcher.Created += (i_Sender, i_Args) => OnDirectoryChanged(i_ParentNode);
                _watchers.Add(tempFolderWatcher);

                if (i_ParentNode.FileExtensions.Count <= 0)
                {
                    return;
                }

                foreach (var tempFileExt in i_ParentNode.FileExtensions)
                {
                    // One watcher per extension pattern, because FileSystemWatcher takes a single
                    // filter.
                    var mFileWatcher = new FileSystemWatcher
                    {
                        NotifyFilter = NotifyFilters.FileName | NotifyFilters.DirectoryName,
                        Path = i_ParentNode.DirectoryInfo.FullName,
                        Filter = tempFileExt,
                        EnableRaisingEvents = true
                    };
                    mFileWatcher.Renamed += (i_Sender, i_Args) => OnDirectoryChanged(i_ParentNode);
                    mFileWatcher.Deleted += (i_Sender, i_Args) => OnDirectoryChanged(i_ParentNode);
                    mFileWatcher.Created += (i_Sender, i_Args) => OnDirectoryChanged(i_ParentNode);

                    _watchers.Add(mFileWatcher);
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex);
            }
        }

        /// <summary>
        /// async void is required to fit the event handler. An exception from the mediator here is
        /// not observed by any caller.
        /// </summary>
        private async void OnDirectoryChanged(INode i_ParentNode)
        {
            await _mediator.NotifyColleagues(MessageSecurity.SecurityUpdate, i_ParentNode);
        }
    }
}
