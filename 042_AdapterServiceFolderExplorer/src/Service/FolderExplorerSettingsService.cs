/*
 * Keeps the folder explorer's list of folder locations by combining the locations that the
 * container's adapters offer with user-defined folders read from FolderExplorer.xml under the
 * settings path. The constructor only sets up collections and commands. Loading waits for the
 * container's ContainerReady event, whose handler Initialize finds the service, builds the adapter
 * list, merges the saved file into it and fills FolderLocationItems. SupportedFileTypes builds the
 * default comma-separated filter and the extension choices. Adding or deleting a folder calls
 * Save, which rewrites the file from FolderLocationItems and then sends a ScopeChanged message
 * carrying the service.
 */
using Adapter.Service.FolderExplorer.Extensions;
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Honeycomb.Sdk.v1_0;
using NLog;
using System;
using System.Collections.Generic;
using System.IO;

using System.Linq;
using System.Collections.ObjectModel;
using Cannoli.v5_0.Commands;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_1.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_2.Container.Events;
using Adapter.Service.FolderExplorer.Models;
using Microsoft.Practices.ObjectBuilder2;

namespace Adapter.Service.FolderExplorer.Service
{ 
    public class FolderExplorerSettingsService : SimpleModelBase

    {
        #region producer state
        /// <summary>
        /// Writes are dropped while the designer's design mode is on; otherwise the value goes
        /// through the base class's Get/Set store.
        /// </summary>
        public string Filters { get => Get<string>(); set { if (!Cannoli.v5_0.Base.Utilities.Designer.IsInDesignModeStatic) Set(value); } }
        public string DefaultAdapterSupportedFileTypes { get; set; }
        public RelayCommand SaveCommand { get; set; }
        public RelayCommand<object> DeleteFolderLocationItemCommand { get; set; }
        public ObservableCollection<FolderLocationItem> FolderLocationItems { get; set; }
        public ObservableCollection<string> AvailableFileExtensions { get; set; }
        /// <summary>
        /// Holds the adapter locations plus the loaded custom items; Initialize treats null as not
        /// yet loaded, so the load runs at most once per instance.
        /// </summary>
        public List<FolderLocationItem> FolderLocationItemsList { get; set; }
        private readonly Logger _logger = LogManager.GetCurrentClassLogger();
        #endregion

        /// <summary>
        /// Filled once in the constructor from FindDefaultPath.
        /// </summary>
        public string SelectFolderStartLocation;
        private readonly string RootFolderKey = "FolderExplorer.RootFolder";
        private readonly string FilterKey = "FolderExplorer.Filter";
        /// <summary>
        /// Used both to join and to split the pattern list, as in "*.txt,*.csv".
        /// </summary>
        private readonly string FileSeparator = ",";
        /// <summary>
        /// Set in Initialize and sent as the payload of the ScopeChanged message; it stays null if
        /// the container has no ServiceFolderExplorer.
        /// </summary>
        private ServiceFolderExplorer _service;

        public bool UseCacheLocation { get => Get<bool>(); set => Set(value); }

        public FolderExplorerSettingsService(IHoneycombContainer i_Container)
        {
            AvailableFileExtensions = new ObservableCollection<string>();
            FolderLocationItems = new ObservableCollection<FolderLocationItem>();
            SelectFolderStartLocation = FindDefaultPath();
            SaveCommand = new RelayCommand(Save);
            DeleteFolderLocationItemCommand = new RelayCommand<object>(DoDeleteFolderLocationItem);
            // Loading needs the container's adapters and services, so it waits for ContainerReady;
            // a container that isn't IContainerReady never runs Initialize from here, leaving
            // FolderLocationItemsList null.
            if (i_Container is IContainerReady ready) ready.ContainerReady += Initialize;
        }

        private void Initialize(IHoneycombContainer i_Container)
        {
            _service = i_Container.Services.OfType<ServiceFolderExplorer>().FirstOrDefault();
            if (FolderLocationItemsList == null)
            {
                FolderLocationItemsList = LoadAdapterLocations(i_Container);
                DefaultAdapterSupportedFileTypes = SupportedFileTypes<IApplicationExecutable>(i_Container.Applications);
                // Must come after LoadAdapterLocations, because LoadFolderItems merges the saved
                // file into FolderLocationItemsList.
                LoadFolderItems();

                // The default filter is used only when no filter is set.
                if (string.IsNullOrEmpty(Filters))
                {
                    Filters = DefaultAdapterSupportedFileTypes;
                }
            }
        }

        /// <summary>
        /// Walks every adapter of type T and appends each extension not yet present, prefixed with
        /// "*", to one comma-separated string, adding each new pattern to AvailableFileExtensions
        /// too. For example, adapters offering ".txt", then ".txt" and ".csv", give "*.txt,*.csv".
        /// </summary>
        public string SupportedFileTypes<T>(IEnumerable<IAdapterApplication> i_Adapters) where T : IAdapterApplication
        {
            var retTypes = string.Empty;

            i_Adapters.OfType<T>().ForEach(i_App =>
            {
                if (i_App.SupportedFileTypes.Any())
                {
                    i_App.SupportedFileTypes.ForEach(i_Type =>
                    {
                        // The check compares whole patterns in the joined string, so only an exact
                        // duplicate is skipped.
                        if (!retTypes.Split(FileSeparator.ToCharArray()).Contains("*" + i_Type))
                        {
                            if (!string.IsNullOrEmpty(retTypes))
                            {
                                retTypes += FileSeparator;
                            }
                            retTypes += "*" + i_Type;
                            string fullType = "*" + i_Type;
                            AvailableFileExtensions.Add(fullType);
                        }
                    });
                }
            });
            // When the collection holds more than one pattern, the joined string is added as one
            // more choice, e.g. "*.txt,*.csv" after "*.txt" and "*.csv".
            if(AvailableFileExtensions.Count > 1)
            {
                AvailableFileExtensions.Add(retTypes); //yes, this is stupid, but it has to match what is stored so it is already separated when the combo box opens. So just... stuff it here.
            }
            return retTypes;
        }

        private static string GetFolderExplorerSettingsFilename()
        {
            return Path.Combine(GetFolderExplorerSettingsPath(), "FolderExplorer.xml");
        }

        private static string GetFolderExplorerSettingsPath()
        {
            // The base directory comes from the universal settings entry "SettingsPath".
            return Path.Combine(Settings.Get<string>("SettingsPath"), "FolderExplorer");
        }

        /// <summary>
        /// Uses the user's Documents folder when it exists; otherwise it uses a vendor subfolder of
        /// the shared documents folder.
        /// </summary>
        private string FindDefaultPath()
        {
            var defaultFolders = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            if (string.IsNullOrEmpty(defaultFolders) || !Directory.Exists(defaultFolders))
            {
                defaultFolders = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments), @"ExampleVendor\ExampleSuite");
            }

            return defaultFolders;
        }

        /// <summary>
        /// Builds a custom folder entry with a fresh GUID identity, labelled with the user's label
        /// or, when that is empty, with the folder's last path segment (C:\Data\Logs gives "Logs"),
        /// then saves at once.
        /// </summary>
        public void AddNewFolderLocationItem(string i_Path, string i_Extensions, string i_UserDefinedLabel)
        {
            var folderLabel = new DirectoryInfo(i_Path).Name;
            // The comma-separated extension text becomes the item's extension list.
            var extensions = i_Extensions.Split(",".ToCharArray()).ToList();
            if (extensions.Count == 0)
            {
                extensions.Add(DefaultAdapterSupportedFileTypes);
            }
            if (i_UserDefinedLabel != string.Empty)
            {
                folderLabel = i_UserDefinedLabel;
            }

            FolderLocationItems.Add(new FolderLocationItem
            {
                Type = FolderExplorerFolderType.CustomFolder,
                Group = Properties.Resources.FolderExplorerSettingsService_LoadFolderItems_User_Defined_Folders,
                Identity = Guid.NewGuid().ToString(),
                Location = i_Path,
                FileExtensions = extensions,
                Label = folderLabel,
                IsActive = true
            });

            Save();
        }

        /// <summary>
        /// Removes the entry whose Identity matches the command parameter, then saves; a parameter
        /// that isn't a FolderLocationItem removes nothing but still saves.
        /// </summary>
        private void DoDeleteFolderLocationItem(object i_FolderLocationItem)
        {
            var item = i_FolderLocationItem as FolderLocationItem;
            if (item != null)
            {
                for (int i = 0; i < FolderLocationItems.Count; i++)
                {
                    if (FolderLocationItems[i].Identity == item.Identity)
                    {
                        FolderLocationItems.Remove(FolderLocationItems[i]);
                    }
                }
            }
            Save();
        }
        /// <summary>
        /// Flattens the default locations of each adapter implementing
        /// IApplicationDefaultItemLocations into adapter-folder entries, skipping adapters that
        /// return null. Identity is the adapter name, "@" and the location's index, so the third
        /// location of adapter "A" gets "A@2"; LoadFolderItems matches saved adapter settings back
        /// by this identity. FileExtensions is null unless the adapter's list is a
        /// List&lt;string&gt;.
        /// </summary>
        private static List<FolderLocationItem> LoadAdapterLocations(IHoneycombContainer i_Container)
        {
            return i_Container.Adapters.OfType<IApplicationDefaultItemLocations>()
                    .Select(adapterWithLocation =>
                        new { adapterWithLocation, locations = adapterWithLocation.GetDefaultItemLocations() })
                    .Where(d => d.locations != null)
                    .SelectMany(
                        d => d.locations,
                        (d, location) =>
                            new FolderLocationItem
                            {
                                Identity = d.adapterWithLocation.Name + "@" + d.locations.IndexOf(location),
                                Group = d.adapterWithLocation.Name,
                                Label = location.Label,
                                Location = location.Location,
                                FileExtensions = location.FileExtensions as List<string>,
                                Type = FolderExplorerFolderType.AdapterFolder,
                                IsActive = true
                            })
                    .ToList();
        }

        public void Save()
        {
            var fileToSave = new SettingsFile();

            var path = GetFolderExplorerSettingsPath();
            if (!Directory.Exists(path))
            {
                // Directory does not exist create it.
                Directory.CreateDirectory(path);
            }
            // Custom folders are stored in full; adapter folders store only identity, label and
            // active flag, and they go into InactiveAdapters whether active or not.
            foreach (var location in FolderLocationItems)
            {
                if (location.Type == FolderExplorerFolderType.CustomFolder)
                {
                    fileToSave.CustomItems.Add(new SettingsFileCustomItem
                    {
                        Identity = location.Identity,
                        Label = location.Label,
                        Location = location.Location,
                        FileExtensions = location.FileExtensions,
                        IsActive = location.IsActive
                    });
                }
                else
                {
                    fileToSave.InactiveAdapters.Add(new SettingsFileAdapterItem
                    {
                        AdapterIdentity = location.Identity,
                        AdapterLabel = location.Label,
                        IsActive = location.IsActive
                    });
                }
            }

            var xml = fileToSave.ObjectToXml();
            // An empty serialization leaves the old file in place and sends no notification.
            if (string.IsNullOrEmpty(xml))
            {
                return;
            }

            // Create the settings file (over-write predecessor)
            using (var file = new StreamWriter(GetFolderExplorerSettingsFilename()))
            {
                file.Write(string.Empty);
                file.Write(xml);
                file.Close();
            }

            // Listeners are told of the change only after the file has been written.
            SendScopeChanged();
        }

        private void SendScopeChanged()
        {
            Mediator.NotifyColleagues(MessageSecurity.ScopeChanged, _service);
        }
        /// <summary>
        /// adapterFileExtensions is the same list object as FolderLocationItemsList, so saved
        /// custom items are appended to that list itself.
        /// </summary>
        private void LoadFolderItems()
        {

            var adapterFileExtensions = FolderLocationItemsList;
            try
            {
                var FileSettingsFile = GetFolderExplorerSettingsFilename();
                if (File.Exists(FileSettingsFile))
                {
                    var sr = new StreamReader(FileSettingsFile);
                    var xmlString = sr.ReadToEnd();
                    sr.Close();

                    if (!string.IsNullOrEmpty(xmlString))
                    {
                        var settingsFile = xmlString.XmlToObject<SettingsFile>();

                        foreach (var item in settingsFile.CustomItems)
                        {
                            adapterFileExtensions.Add(new FolderLocationItem
                            {
                                Type = FolderExplorerFolderType.CustomFolder,
                                Group = Properties.Resources.FolderExplorerSettingsService_LoadFolderItems_User_Defined_Folders,
                                FileExtensions = item.FileExtensions,
                                Identity = item.Identity,
                                Label = item.Label,
                                Location = item.Location,
                                IsActive = item.IsActive
                            });
                        }

                        // Every entry is looked up by identity in the saved adapter settings, and
                        // a match overrides its active flag and label.
                        foreach (var adapter in adapterFileExtensions)
                        {
                            var matchedAdapterItem =
                               settingsFile.InactiveAdapters
                                   .Find(i_X => string.Equals(i_X.AdapterIdentity, adapter.Identity));

                            if (matchedAdapterItem != null)
                            {
                                adapter.IsActive = matchedAdapterItem.IsActive;
                                adapter.Label = matchedAdapterItem.AdapterLabel;
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // A read or parse failure is logged, and loading goes on with whatever entries are
                // already in the list.
                _logger.Error(e, "FolderExplorer.xml appears to be corrupt. Reinitializing FolderExplorer.");
            }

            FolderLocationItems.Clear();
            foreach (var location in adapterFileExtensions)
            {
                // Each group name is wrapped with the Locations resource format before the entry
                // is shown.
                location.Group = string.Format(Properties.Resources.FolderExplorerSettingsService_LoadFolderItems_Locations, location.Group);
                FolderLocationItems.Add(location);
            }
        }
    }
}
