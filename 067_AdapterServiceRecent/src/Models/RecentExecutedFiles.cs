/*
 * Keeps a newest-first list of recently executed items and stores it as XML in a "Recent" folder
 * under the "SettingsPath" setting. AddRecentItem wraps a name, an id and routine names into an
 * item and hands it to UpdateItem. UpdateItem either refreshes the stored item with the same UID
 * or initialises and appends a new one, then re-sorts and saves. LoadAllWhenReady reads the file
 * back and keeps only items that initialise and whose inner node loads. The container constructor
 * subscribes to security token requests, so items re-read their service info when an adapter
 * answers.
 */
using System;
using System.Collections.ObjectModel;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Xml.Serialization;
using Adapter.Service.Recent.Extensions;
using Adapter.Service.Recent.Models.SortableCollectionComponent;
using Adapter.Service.Recent.Properties;
using Cannoli.Services.MessageBox;
using Cannoli.Services.MessageBox.Types;
using Cannoli.UniversalSettings;
using Cannoli.v5_0.Interfaces;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Messages;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_1.Adapter.Service.Nodes;
using Microsoft.Practices.ObjectBuilder2;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using NLog;

namespace Adapter.Service.Recent.Models
{
    [XmlRoot]
    public class RecentExecutedFiles : SuperSimpleModelBase
    {
        private readonly IHoneycombContainer _container;
        private readonly MessageBoxService _messageBoxService;
        private readonly IMediator _mediator;

        /// <summary>
        /// Serialised as repeated ExecutedItem elements; the value is held through the base model's
        /// Get and Set.
        /// </summary>
        [XmlElement("ExecutedItem")]
        public SortableObservableCollection<RecentExecutedItem> RecentExecutedItems
        {
            get => Get<SortableObservableCollection<RecentExecutedItem>>();
            set => Set(value);
        }

        /// <summary>
        /// Creates the Recent folder on first use, so Save can write into it without its own check.
        /// </summary>
        private string GetPath()
        {
            var path = Cannoli.UniversalSettings.Settings.Get<string>("SettingsPath");
            var recentPath = Path.Combine(path, "Recent");
            if (!Directory.Exists(recentPath))
            {
                Directory.CreateDirectory(recentPath);
            }

            return recentPath;
        }

        /// <summary>
        /// Routine names become SelectedRoutine entries, and a null list gives an empty collection
        /// rather than null. The item's time is the moment of the call, which decides its place in
        /// the newest-first order.
        /// </summary>
        public async Task AddRecentItem(IAdapterService i_HostingService, RecentExecutedItem.RecentType i_Type, string i_Name,
            string i_RoutineId = null, ObservableCollection<string> i_SelectedRoutines = null)
        {
            var selectedRoutines = new ObservableCollection<SelectedRoutine>();
            i_SelectedRoutines?.ForEach(i_Routine =>
            {
                selectedRoutines.Add(new SelectedRoutine
                {
                    Name = i_Routine
                });
            });
            var item = new RecentExecutedItem(i_HostingService as IServiceCRUDable)
            {
                Name = i_Name,
                UID = i_RoutineId,
                SelectedRoutines = selectedRoutines,
                LastExecutedTime = DateTime.Now,
            };

            await UpdateItem(item);
        }

        /// <summary>
        /// Returns false for a null or empty list or for an item not in it, and saves only when
        /// something was actually removed.
        /// </summary>
        public bool RemoveRecent(RecentExecutedItem i_RecentExecutedItem)
        {
            if (RecentExecutedItems == null)
            {
                return false;
            }
            if (!RecentExecutedItems.Any())
            {
                return false;
            }

            var ret = RecentExecutedItems.Remove(i_RecentExecutedItem);
            if (ret)
            {
                Save();
            }

            return ret;
        }

        public async Task<bool> UpdateItem(RecentExecutedItem i_RecentExecutedItemExecutedItem)
        {
            if (RecentExecutedItems == null)
            {
                return false;
            }

            // Stored items with a null UID, which includes items added with the default
            // i_RoutineId, are compared by value as well.
            var existingItem = RecentExecutedItems.FirstOrDefault(i_Item => object.Equals(i_Item.UID, i_RecentExecutedItemExecutedItem.UID));
            // If Init fails, the item is dropped silently, yet the list is still re-sorted and
            // saved and true is returned.
            if (existingItem == null)
            {
                if (i_RecentExecutedItemExecutedItem.Init(_container))
                {
                    RecentExecutedItems.Add(i_RecentExecutedItemExecutedItem);
                    _logger?.Info($"New item with UID {i_RecentExecutedItemExecutedItem.UID} added. Updating item info from service.");
                    // A failure fetching service info is only logged; the new item stays in the
                    // list and is saved.
                    try
                    {

                        await i_RecentExecutedItemExecutedItem.UpdateInfoFromService(false);
                    }
                    catch (System.Exception err)
                    {
                        _logger?.Error($"{this}>>> {err.Message}:{err.InnerException?.Message} {err.Source}");
                    }
                }
            }
            else
            {
                // The existing entry stays in place and only its time and routines are taken over.
                // Example: with entries run at 10:00 and 11:00, re-running the 10:00 one at 12:00
                // sets its time to 12:00, and RefreshSort below moves it to the top.
                existingItem.LastExecutedTime = i_RecentExecutedItemExecutedItem.LastExecutedTime;
                existingItem.SelectedRoutines = i_RecentExecutedItemExecutedItem.SelectedRoutines;
                await existingItem.UpdateInfoFromService(false);
            }

            RecentExecutedItems.RefreshSort();
            Save();
            return true;
        }

        /// <summary>
        /// Errors are logged and printed, not thrown, so callers cannot tell whether the file was
        /// written.
        /// </summary>
        public void Save()
        {
            try
            {
                var path = GetPath();
                var xml = this.ObjectToXml();
                // The StreamWriter constructor with a path replaces any existing file, so each
                // save writes the full current list.
                var writer = new StreamWriter(Path.Combine(path, "RecentExecutedFiles.xml"));
                writer.Write(xml);
                writer.Close();
            }
            catch (Exception err)
            {
                _logger?.Error($"{this}>>> {err.Message}:{err.InnerException?.Message} {err.Source}");
                Console.WriteLine(err);
            }
        }

        /// <summary>
        /// Returns quietly when the file is missing or does not deserialise; otherwise the file is
        /// read whole before the list is replaced.
        /// </summary>
        public void LoadAllWhenReady()
        {
            var path = GetPath();
            if (!Directory.Exists(path))
            {
                return;
            }

            var xmlFile = Path.Combine(path, "RecentExecutedFiles.xml");
            if (!File.Exists(xmlFile))
            {
                return;
            }

            var reader = new StreamReader(xmlFile);
            var xmlContent = reader.ReadToEnd();
            reader.Close();

            var recentExecutedFiles = xmlContent.XmlToObject<RecentExecutedFiles>();
            if (recentExecutedFiles == null)
            {
                return;
            }

            // Replaces the current list with a fresh newest-first one, so anything held before
            // loading is discarded and only items passing the checks below are kept.
            RecentExecutedItems = new SortableObservableCollection<RecentExecutedItem> { SortDescription = new SortDescription { PropertyName = "LastExecutedTime", Direction = SortDirection.Descending } };

            // Each async lambda runs as a fire-and-forget delegate, so the method returns before
            // node loading finishes. Items then appear in the list as each load completes, and
            // they are added without being saved.
            recentExecutedFiles.RecentExecutedItems.ForEach(async i_Item =>
            {
                try
                {
                    if (i_Item.Init(_container))
                    {
                        await i_Item.LoadRealNode(_container.SecurityTokens, i_Item.UID);
                        var hasInnernode = i_Item as IInnerNode;
                        // Items whose real node could not be found are left out, which prunes
                        // stale entries on each load.
                        if (hasInnernode?.InnerNode != null)
                        {
                            RecentExecutedItems.Add(i_Item);
                        }
                    }
                }
                catch (Exception)
                {
                    //ignore and don't add
                }
            });
        }

        /// <summary>
        /// Sets up the empty list sorted by LastExecutedTime descending; the container constructor
        /// runs this first.
        /// </summary>
        public RecentExecutedFiles()
        {
            RecentExecutedItems = new SortableObservableCollection<RecentExecutedItem>
            {
                SortDescription = new SortDescription { PropertyName = "LastExecutedTime", Direction = SortDirection.Descending }
            };
        }

        /// <summary>
        /// Registers on the mediator at construction, so the handler is live for as long as the
        /// instance is.
        /// </summary>
        public RecentExecutedFiles(IHoneycombContainer i_Container, MessageBoxService i_MessageBoxService, IMediator i_Mediator) : this()
        {
            _container = i_Container;
            _messageBoxService = i_MessageBoxService;
            _mediator = i_Mediator;
            _mediator.Register<MessageSecurity>(MessageSecurity.RequestToken, i_O =>
            {
                switch (i_O)
                {
                    // An adapter answering the token request triggers a background refresh of
                    // every stored item.
                    case IAdapter _:
                        InitAllItemsAsync();
                        break;
                    // A node asking for a token is answered by re-sending the request with the
                    // first registered ServiceAdapterServiceRecent, or with null if there is none.
                    case INode _:
                        var casted = _container.Services.OfType<ServiceAdapterServiceRecent>().FirstOrDefault();
                        _mediator.NotifyColleagues(MessageSecurity.RequestToken, casted);
                        break;
                    default:
                        break;
                }
            });
        }

        /// <summary>
        /// Unlike RemoveRecent, this saves even when the item was not in the list.
        /// </summary>
        public void Remove(RecentExecutedItem i_SelectedRecentExecuted)
        {
            if (i_SelectedRecentExecuted == null)
            {
                return;
            }
            RecentExecutedItems.Remove(i_SelectedRecentExecuted);
            Save();
        }

        [SuppressMessage("ReSharper", "RedundantNameQualifier")]
        public void InitAllItemsAsync()
        {
            // ToList takes a snapshot, so items added or removed during the refresh do not break
            // enumeration. Each async lambda returns at its first await, so Parallel.ForEach and
            // this method finish before the refreshes complete; failures are logged per item.
            Task.Run(() =>
            {
                Parallel.ForEach(RecentExecutedItems.ToList(), async i_Item =>
                {
                    try
                    {
                        await i_Item.UpdateInfoFromService(false);
                    }
                    catch (System.Exception err)
                    {
                        _logger?.Error($"{this}>>> {err.Message}:{err.InnerException?.Message} {err.Source}");
                    }
                });
            });
        }

        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();
    }
}
