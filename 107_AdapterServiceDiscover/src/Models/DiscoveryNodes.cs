/*
 * Builds the article and routine node lists from two web feeds. When the container raises
 * ContainerReady, LoadFeed loads the feed configuration and then starts one task for articles and
 * one for routines. LoadAllWhenReady waits for both tasks, then replaces both lists on the
 * dispatcher. Articles become DiscoveryNode objects, and routines become DiscoveryRoutineNode
 * objects that share one local folder. LoadAllWhenReady needs LoadFeed to have assigned both tasks
 * before it is called.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Threading;
using Adapter.Service.Discover.Services;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_2.Container.Events;
using Honeycomb.Sdk.v1_2.HostApplication;

namespace Adapter.Service.Discover.Models
{
    public class DiscoveryNodes
    {
        /// <summary>
        /// True only after a load produced at least one article; routines do not count.
        /// </summary>
        public bool IsLoaded => AllDiscoveryNodes != null && AllDiscoveryNodes.Any();

        /// <summary>
        /// LoadAllWhenReady replaces these lists rather than clearing them, so references taken
        /// earlier keep the old contents.
        /// </summary>
        public List<INode> AllDiscoveryNodes { get; set; } = new List<INode>();
        public List<INode> AllDiscoveryRoutinesNodes { get; set; } = new List<INode>();

        private readonly IServiceCRUDable _parentService;
        private readonly IHostApplication _hostApplication;
        /// <summary>
        /// Null until LoadFeed assigns them, which happens only after its feed configuration await
        /// completes.
        /// </summary>
        private System.Threading.Tasks.Task<List<Article>> _articles;
        private System.Threading.Tasks.Task<List<Routine>> _routines;

        /// <summary>
        /// Loading is tied to ContainerReady; a container that does not implement IContainerReady
        /// never triggers LoadFeed.
        /// </summary>
        public DiscoveryNodes(IHoneycombContainer i_Container, IServiceCRUDable i_ParentService, IHostApplication i_HostApplication)
        {
            _parentService = i_ParentService;
            _hostApplication = i_HostApplication;
            if (i_Container is IContainerReady container)
            {
                container.ContainerReady += (i_Sender) =>
                {
                    LoadFeed();
                };
            }
        }

        public async System.Threading.Tasks.Task LoadAllWhenReady()
        {
            if (!_articles.IsCompleted)
            {
                await _articles;
            }

            if (!_routines.IsCompleted)
            {
                await _routines;
            }

            // Dispatcher.CurrentDispatcher belongs to the thread running this continuation, and
            // one is created if that thread has none. Both lists are rebuilt inside this Invoke.
            Dispatcher.CurrentDispatcher.Invoke(() =>
            {
                AllDiscoveryNodes = new List<INode>();
                foreach (Article item in _articles.Result)
                {
                    // Each article gets a new random Guid as UID, so the same article has a
                    // different UID after every load.
                    AllDiscoveryNodes.Add(
                        new DiscoveryNode
                        {
                            Name = item.Title,
                            Data = item.Image,
                            Description = item.Description,
                            Link = item.Link,
                            UID = Guid.NewGuid().ToString(),
                            Tag = item.Tag,
                            ParentService = _parentService
                        });
                }

                AllDiscoveryRoutinesNodes = new List<INode>();

                // Used only when the host does not implement IHostApplicationInfo. Otherwise the
                // folder is the common Documents folder, a fixed folder name, the host name (empty
                // if null) and "Examples", e.g. host "App" ends in "App\Examples".
                string localPath = @"C:\Temp";

                if (_hostApplication is IHostApplicationInfo hostInfo)
                {
                    string appData = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments);
                    localPath = System.IO.Path.Combine(appData, "Contoso", hostInfo.Name ?? "", "Examples");
                }

                // Both tasks are awaited above, so the routines task has already
                // completed here.
                foreach (Routine item in _routines.Result)
                {
                    AllDiscoveryRoutinesNodes.Add(
                        new DiscoveryRoutineNode
                        {
                            Name = item.Title,
                            Data = item.Image,
                            Description = item.Description,
                            ServerPath = item.ServerPath,
                            UID = Guid.NewGuid().ToString(),
                            Tag = item.Tag,
                            FileName = item.RoutineName,
                            Scripting = item.Scripting,
                            ParentService = _parentService,
                            LocalPath = localPath
                        });
                }
            });
        }

        /// <summary>
        /// Called from the ContainerReady handler. Because it is async void, the handler regains
        /// control at the first await and nothing waits for the tasks to be assigned.
        /// </summary>
        private async void LoadFeed()
        {
            WebContentService contentService = new WebContentService(_hostApplication);
            await contentService.LoadFeedConfiguration(new Services.WebServices.HttpService());
            _articles = contentService.GetArticles();

            // The routine configuration starts loading only here, after the feed configuration
            // finished and the article task began, so the two fetches can overlap.
            _routines = LoadRoutines(contentService);
        }

        private async System.Threading.Tasks.Task<List<Routine>> LoadRoutines(WebContentService i_ContentService)
        {
            await i_ContentService.LoadRoutinesConfiguration(new Services.WebServices.HttpService());
            return await i_ContentService.GetRoutines();
        }
    }
}
