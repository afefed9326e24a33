using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using Cannoli.UniversalSettings;
using CyteTix.Services;
using CyteTix.Services.WebServices;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Tests;
using Xunit;

namespace CyteTix.Tests
{
    public class StartPageTests
    {
        public StartPageTests()
        {
            Settings.Intialize(new TestSettingsProviders());
        }

        private class TestSettingsProviders : System.Collections.Generic.List<Cannoli.UniversalSettings.Interfaces.ISettingsProvider>
        {
            public TestSettingsProviders()
            {
                Add(new MemorySettingsProvider { Name = "Settings" });
                Add(new MemorySettingsProvider { Name = "Adapters" });
            }
        }

        [Fact]
        public void The_view_models_shared_services_are_registered_from_their_Unity_attributes()
        {
            // The start page's types that Mono can load (its views need WPF), as Bootstrap.AutoRegister
            // hands them on from StartPage.dll.
            var unity = new Microsoft.Practices.Unity.UnityContainer();
            var types = new[]
            {
                typeof(CyteTix.ViewModels.IActiveTabViewModel), typeof(CyteTix.ViewModels.ActiveTabViewModel),
                typeof(CyteTix.Interfaces.WebInterfaces.IHttpService), typeof(HttpService),
                typeof(CyteTix.Interfaces.INavigationManager), typeof(CyteTix.Views.DetailsView.DetailsViewModel),
            };

            Cannoli.UnityBootstrap.Bootstrap.RegisterUnityTypes(unity, System.Linq.Enumerable.Select(types, i_T => new Cannoli.UnityBootstrap.TypeContainer(i_T, "StartPage.dll")), false);

            var activeTab = Microsoft.Practices.Unity.UnityContainerExtensions.Resolve<CyteTix.ViewModels.IActiveTabViewModel>(unity);
            Assert.Same(activeTab, Microsoft.Practices.Unity.UnityContainerExtensions.Resolve<CyteTix.ViewModels.IActiveTabViewModel>(unity));
            Assert.IsType<HttpService>(Microsoft.Practices.Unity.UnityContainerExtensions.Resolve<CyteTix.Interfaces.WebInterfaces.IHttpService>(unity));
            Assert.Contains(unity.Registrations, i_R => i_R.RegisteredType == typeof(CyteTix.Interfaces.INavigationManager) && i_R.MappedToType == typeof(CyteTix.Views.DetailsView.DetailsViewModel));
        }

        private class CountingIoC : Cannoli.IoC
        {
            public int Resolved;
            private class Locator : CommonServiceLocator.ServiceLocatorImplBase
            {
                public CountingIoC Owner;
                protected override object DoGetInstance(Type i_Type, string i_Key) { System.Threading.Interlocked.Increment(ref Owner.Resolved); return new Cannoli.v5_0.Messaging.Mediator(); }
                protected override IEnumerable<object> DoGetAllInstances(Type i_Type) => new object[0];
            }
            public override CommonServiceLocator.IServiceLocator Container => new Locator { Owner = this };
            public override void Reset() { }
            public override object EnsureGetInstance(Type i_Type, string i_Name) => Container.GetInstance(i_Type, i_Name);
        }

        [Fact]
        public void A_view_model_left_to_the_collector_does_not_reach_the_container_from_the_finalizer()
        {
            var previous = Cannoli.IoC.Current;
            var ioc = new CountingIoC();
            Cannoli.IoC.Current = ioc;
            try
            {
                // Made on a thread of its own, so no stack keeps it.
                var thread = new System.Threading.Thread(() => new CyteTix.Core.ViewModelBase());
                thread.Start();
                thread.Join();
                GC.Collect();
                GC.WaitForPendingFinalizers();

                Assert.Equal(0, ioc.Resolved);
                new CyteTix.Core.ViewModelBase().Dispose();
                Assert.Equal(1, ioc.Resolved);
            }
            finally
            {
                Cannoli.IoC.Current = previous;
            }
        }

        [Fact]
        public void A_folder_becomes_a_file_url_with_unsafe_characters_escaped()
        {
            Assert.Equal("file:///C:/Program%20Files/Host%231/AdaptersRepository", HoneycombLoaderService.FilePathToFileUrl("C:/Program Files/Host#1/AdaptersRepository"));
            Assert.Equal("file://server/share/Adapters", HoneycombLoaderService.FilePathToFileUrl("//server/share/Adapters"));
        }

        [Fact]
        public void Popping_a_crumb_reports_the_place_it_held_in_the_listing()
        {
            var crumbs = new CyteTix.Models.ObservableStack<string>();
            crumbs.Push("Home");
            crumbs.Push("Folder");
            crumbs.Push("Routine");
            var shown = crumbs.ToList();
            crumbs.CollectionChanged += (i_Sender, i_E) => shown.RemoveAt(i_E.OldStartingIndex);

            crumbs.Pop();

            Assert.Equal(new[] { "Folder", "Home" }, shown);
        }

        [Fact]
        public async System.Threading.Tasks.Task Articles_are_read_from_the_news_page_that_the_feed_catalog_names()
        {
            using (var server = new LocalWebServer())
            {
                server.Add("/Feeds_v3.json", "{\"Feeds\":[{\"Url\":\"" + server.Url + "/news\",\"Definition\":{\"Body\":\"//div[@class='article']\",\"Title\":\"h2\",\"Description\":\"p\",\"Image\":\"img/@src\",\"Link\":\"a/@href\",\"Tag\":\"span\"}}]}");
                server.Add("/news", "<html><body>"
                    + "<div class='article'><h2>New probe</h2><p>Faster scanning</p><img src='" + server.Url + "/img/probe.png'/><a href='" + server.Url + "/news/probe'>more</a><span>Hardware</span></div>"
                    + "<div class='article'><h2>Webinar</h2><p>Join us</p><img src='/img/web.png'/><a href='/news/web'>more</a><span>Events</span></div>"
                    + "<div class='article'><h2>No picture</h2><p>Dropped</p><a href='/news/x'>more</a><span>Misc</span></div>"
                    + "</body></html>");
                Settings.Set("Settings", "FeedsServer", server.Url);

                var service = new WebContentService();
                await service.LoadFeedConfiguration(new HttpService());
                var articles = await service.GetArticles("Webinar");

                var article = Assert.Single(articles);
                Assert.Equal("New probe", article.Title);
                Assert.Equal("Faster scanning", article.Description);
                Assert.Equal("Hardware", article.Tag);
                Assert.Equal(server.Url + "/news/probe", article.Link);
                Assert.Equal(server.Url + "/img/probe.png", article.Image);
            }
        }

        [Fact]
        public void The_start_page_finds_each_adapter_it_names_among_the_built_adapters_by_the_role_it_shows_it_in()
        {
            // The adapters as the loader finds them (each IAdapter class of the Adapter.*.dll files), made
            // without their constructors: their views and settings services need WPF, which Mono lacks (and
            // whose types make Mono's IsAssignableFrom throw on the classes that name them).
            var container = new Honeycomb.Core.HoneycombContainer();
            foreach (var file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "Adapter.*.dll", SearchOption.AllDirectories))
            {
                Type[] types;
                try { types = Assembly.LoadFile(file).GetTypes(); }
                catch (ReflectionTypeLoadException e) { types = e.Types.Where(i_T => i_T != null).ToArray(); }
                foreach (var type in types.Where(i_T => !i_T.IsInterface && !i_T.IsAbstract && i_T.GetInterfaces().Contains(typeof(IAdapter))))
                    container.Adapters.Add((IAdapter)FormatterServices.GetUninitializedObject(type));
            }
            var activeTab = new CyteTix.ViewModels.ActiveTabViewModel();
            var shown = new List<IHomeElementContent>();
            activeTab.ActiveElementUpdated += (i_Sender, i_Element) => shown.Add(i_Element);
            var startTabs = new CyteTix.Views.StartTabsView.StartTabsViewModel(container, activeTab, null, null, null);

            startTabs.Load();
            foreach (var tab in startTabs.StartTabs)
                activeTab.ActiveElement = tab;

            Assert.Equal(new[] { "AdapterStartHome", "AdapterServiceNewTemplate", "AdapterServiceRecent", "AdapterServiceFavorites", "AdapterServiceFolderExplorer", "AdapterServiceDiscover" }, startTabs.StartTabs.Select(i_T => i_T.Identity));
            Assert.Equal(startTabs.StartTabs, shown);

            // An adapter's tab shows the browser of its content service (HomeElementDataTemplateSelector), which
            // reads it (folder explorer: Read, then GetNodes, which Mono cannot run: it names Cannoli.Services' MessageBoxService
            // and reads the folders of its settings service, a Cannoli SimpleModelBase).
            Assert.All(startTabs.StartTabs.Skip(1), i_T => Assert.IsAssignableFrom<IHomeElementContentCRUDableService>(i_T));

            var start = new CyteTix.Views.StartView.StartViewModel(container, null, null);
            start.Load();
            Assert.Equal(new[] { "AdapterServiceRecent", "AdapterServiceFavorites" }, start.StartPageElements.Select(i_E => i_E.Identity));

            // EditPcDmis's open tile and details open with the first IApplicationBasic adapter.
            Assert.Equal("EditApplicationEditPcDmis", container.Adapters.OfType<Honeycomb.Sdk.v1_0.Adapter.Application.IApplicationBasic>().Single().Identity);
        }
    }
}
