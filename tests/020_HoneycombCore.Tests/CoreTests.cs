/*
 * Builds adapter DLLs with AdapterBuilder under a temporary folder and checks the core against
 * them. The areas covered are AutoRegister composing adapters into a Unity container that resolves
 * IHoneycombContainer, tab ordering and hiding driven by the security adapter, link encoding in
 * notification text, and execution details stored beside a routine file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Honeycomb.Core.Extensions;
using Honeycomb.Core.Notification;
using Honeycomb.Core.Registration;
using Honeycomb.Core.UI;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Tests;
using Microsoft.Practices.Unity;
using Xunit;

namespace Honeycomb.Core.Tests
{
    public class CoreTests : IDisposable
    {
        /// <summary>
        /// One folder per test instance, created by Register or by the test itself.
        /// </summary>
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "honeycomb-core-" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            // Errors of these two kinds while removing the folder are ignored, so cleanup does not
            // fail a test.
            try { Directory.Delete(_folder, true); } catch (IOException) { } catch (UnauthorizedAccessException) { }
        }

        /// <summary>
        /// A plain implementation of the navigation item interface, for HoneycombLoadTabViews and
        /// InitializeTabViews to fill.
        /// </summary>
        private class TabItem : INavigationItemViewModel
        {
            public string ID { get; set; }
            public bool ShouldHideOtherNavigationItems { get; set; }
            public string Name { get; set; }
            public bool IsHidden { get; set; }
            public ITabView View { get; set; }
        }

        private IHoneycombContainer Register()
        {
            // The adapter goes into a subfolder. AutoRegister scans _folder with the
            // "Adapter.*.dll" pattern and reports each folder it composed through the callback,
            // here only the Test folder.
            AdapterBuilder.Build(Path.Combine(_folder, "Test"));
            var unity = new UnityContainer();
            var composed = new List<string>();
            Core.AutoRegister(unity, composed.Add, _folder, "Adapter.*.dll");
            Assert.Equal(new[] { Path.Combine(_folder, "Test") }, composed);
            return unity.Resolve<IHoneycombContainer>();
        }

        [Fact]
        public void AutoRegister_puts_each_adapter_of_an_adapter_dll_in_the_container_by_role()
        {
            var container = Register();

            // Every adapter appears in Adapters, and each one also appears in the list for its
            // role.
            Assert.Equal(new[] { "TestApplication", "TestSecurity", "TestViews" }, container.Adapters.Select(i_A => i_A.Identity).OrderBy(i_I => i_I));
            Assert.Equal("TestApplication", container.Applications.Single().Identity);
            Assert.Equal("TestSecurity", container.Services.Single().Identity);
            Assert.Equal("TestViews", container.Views.Single().Identity);
        }

        [Fact]
        public void AutoRegister_names_an_adapter_dll_that_cannot_load_after_registering_the_others()
        {
            AdapterBuilder.BuildBroken(Path.Combine(_folder, "Broken"));
            AdapterBuilder.Build(Path.Combine(_folder, "Test"));
            var unity = new UnityContainer();

            // The broken DLL is built first, yet the exception comes only after the three adapters
            // of the good DLL are registered. Its message names the broken file and not the good
            // one.
            var exception = Assert.Throws<AdapterLoadException>(() => Core.AutoRegister(unity, null, _folder, "Adapter.*.dll"));

            Assert.Contains("Adapter.Broken.dll", exception.Message);
            Assert.DoesNotContain("Adapter.Test.dll", exception.Message);
            Assert.Equal(3, unity.Resolve<IHoneycombContainer>().Adapters.Count);
        }

        [Fact]
        public void Tabs_come_in_TabOrder_and_a_scoped_tab_shows_only_when_a_security_service_allows_it()
        {
            var container = Register();
            var securityType = container.Services.Single().GetType();
            var tabs = new List<TabItem>();

            tabs.HoneycombLoadTabViews(container);
            // Tabs are ordered by TabOrder 1, 2, 3 and take their ID from TabName.
            Assert.Equal(new[] { "First", "Second", "Calibrate" }, tabs.Select(i_T => i_T.ID));

            // AllowCalibrate lives in the compiled assembly, known only at run time, so it is set
            // by reflection; the null target suits a static field.
            securityType.GetField("AllowCalibrate").SetValue(null, false);
            Ui.InitializeTabViews(container, tabs);
            // With the flag false only Calibrate, the tab carrying ICanCalibrate, is hidden; the
            // plain tabs stay visible.
            Assert.Equal(new[] { false, false, true }, tabs.Select(i_T => i_T.IsHidden));

            securityType.GetField("AllowCalibrate").SetValue(null, true);
            Ui.InitializeTabViews(container, tabs);
            Assert.All(tabs, i_T => Assert.False(i_T.IsHidden));
        }

        [Fact]
        public void A_link_is_encoded_in_the_notification_text_and_split_out_again()
        {
            var link = NotificationLinkService.Encode("Open", @"C:\Data\Part.prg", "Part");
            var text = "Run " + link + " finished";

            // Decode splits the text around the link and keeps the link whole as one piece.
            Assert.Equal(new[] { "Run ", link, " finished" }, NotificationLinkService.Decode(text));
            Assert.Equal(Tuple.Create("Open", @"C:\Data\Part.prg", "Part"), NotificationLinkService.DecodeLink(link));
            // "Part" occurs only inside the link, so it is not an unlinked match, while "finished"
            // is.
            Assert.False(NotificationLinkService.ContainsUnlinkedMatch(text, "Part"));
            Assert.True(NotificationLinkService.ContainsUnlinkedMatch(text, "finished"));
        }

        [Fact]
        public void Execution_details_are_kept_in_a_json_file_beside_the_routine()
        {
            Directory.CreateDirectory(_folder);
            var routine = new FileInfo(Path.Combine(_folder, "Part.prg"));
            File.WriteAllText(routine.FullName, "routine");
            var when = new DateTime(2024, 5, 6, 7, 8, 9);

            routine.SetLastExecutionDate(when);
            routine.SetLastExecutionDuration(TimeSpan.FromMinutes(3));
            routine.SetLastExecutedBy("operator");

            // The details go to a JSON file with the routine's name and a .json extension, in the
            // same folder.
            Assert.True(File.Exists(Path.Combine(_folder, "Part.json")));
            Assert.Equal(when, routine.GetLastExecutionDate());
            Assert.Equal(TimeSpan.FromMinutes(3), routine.GetLastExecutionDuration());
            // A fresh FileInfo reads back the same value, so it comes from the file and not from
            // the instance.
            Assert.Equal("operator", new FileInfo(routine.FullName).GetLastExecutedBy());
        }
    }
}
