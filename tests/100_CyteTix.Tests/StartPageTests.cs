using System;
using Cannoli.UniversalSettings;
using CyteTix.Services;
using CyteTix.Services.WebServices;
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

        [Fact]
        public void A_folder_becomes_a_file_url_with_unsafe_characters_escaped()
        {
            Assert.Equal("file:///C:/Program%20Files/Host%231/AdaptersRepository", HoneycombLoaderService.FilePathToFileUrl("C:/Program Files/Host#1/AdaptersRepository"));
            Assert.Equal("file://server/share/Adapters", HoneycombLoaderService.FilePathToFileUrl("//server/share/Adapters"));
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
    }
}
