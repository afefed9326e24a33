/*
 * Tests the folder explorer service's permission rules and the file and directory nodes it builds,
 * using in-memory settings and fresh temporary folders. The constructor points Settings at a
 * memory provider. Values the tests set there, such as the calibration access level and the
 * temporary execution location, are what the service and nodes then read. Service() creates the
 * service without running its constructor and injects only a TestContainer, so each test may call
 * only members that need no other field. Each file test makes its own GUID-named folder, so tests
 * share no files.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading.Tasks;
using Adapter.Service.FolderExplorer.Enums;
using Adapter.Service.FolderExplorer.Models;
using Cannoli.UniversalSettings;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Tests;
using Xunit;

namespace Adapter.Service.FolderExplorer.Tests
{
    public class FolderExplorerTests
    {
        public FolderExplorerTests()
        {
            // xUnit creates a new instance for each test, so this runs before every test, ahead of
            // any Settings.Set.
            Settings.Intialize(new MemorySettingsProvider { Name = "Settings" });
        }

        /// <summary>
        /// The service as the loader builds it, but without its embedded views (WPF controls, which
        /// Mono cannot create) and without its settings service (a Cannoli SimpleModelBase, whose
        /// type initializer needs WPF's Application): what its permissions use of it.
        /// </summary>
        private static ServiceFolderExplorer Service()
        {
            // GetUninitializedObject runs no constructor and no field initializer. Every field but
            // _container stays null or zero.
            var service = (ServiceFolderExplorer)FormatterServices.GetUninitializedObject(typeof(ServiceFolderExplorer));
            // The field is looked up by its name as a string, so renaming it makes GetField return
            // null and SetValue throw.
            typeof(ServiceFolderExplorer).GetField("_container", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(service, new TestContainer());
            return service;
        }

        [Fact]
        public void Products_cannot_be_created_changed_or_deleted_and_calibration_follows_its_setting()
        {
            var service = Service();
            var tokens = new List<ISecurityToken>();

            // With an empty token list, creating, changing and deleting products is refused while
            // reading is allowed.
            Assert.False(service.IsAllowableActivity(tokens, PermissionFactory<Create, IProduct>.Get()));
            Assert.False(service.IsAllowableActivity(tokens, PermissionFactory<Update, IProduct>.Get()));
            Assert.False(service.IsAllowableActivity(tokens, PermissionFactory<Delete, IProduct>.Get()));
            Assert.True(service.IsAllowableActivity(tokens, PermissionFactory<Read, IProduct>.Get()));

            // The calibration permission reads the setting at call time: None refuses and User
            // allows, both with no tokens.
            Settings.Set("FolderExplorer.CalibrateAccess", CalibrateAccess.None);
            Assert.False(service.IsAllowableActivity(tokens, PermissionFactory<ICanCalibrate>.Get()));
            Settings.Set("FolderExplorer.CalibrateAccess", CalibrateAccess.User);
            Assert.True(service.IsAllowableActivity(tokens, PermissionFactory<ICanCalibrate>.Get()));
        }

        [Fact]
        public async Task A_remote_routine_is_copied_on_download()
        {
            var folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "Block.prg"), "PART");
            Settings.Set("FolderExplorer.TempExecutionLocation", Path.Combine(folder, "cache"));

            Assert.True(await new RemoteMeasurementRoutineFileNode(new FileInfo(Path.Combine(folder, "Block.prg")), null).Download());
            Assert.Equal("PART", File.ReadAllText(Path.Combine(folder, "cache", "Block.prg", "Block.prg")));
        }

        [Fact]
        public void A_linked_routine_document_is_found_by_its_type()
        {
            var folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "Block.prg"), "PART");
            var node = new FileNode(new FileInfo(Path.Combine(folder, "Block.prg")));
            // Block.txt is added by path alone and is never created on disk. The pdf is added as a
            // typed routine document.
            node.AddFile(Path.Combine(folder, "Block.txt"));
            node.AddFileItem(new FileRoutineDocument(Path.Combine(folder, "Block.pdf")));

            // GetFileItem selects by item type, so the pdf is found even though a plain file was
            // added before it.
            Assert.Equal(Path.Combine(folder, "Block.pdf"), node.GetFileItem<IFileRoutineDocument>().FilePath);
        }

        [Fact]
        public void A_file_added_by_its_path_is_removed_by_that_path_alone()
        {
            var folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "Block.prg"), "PART");
            var node = new FileNode(new FileInfo(Path.Combine(folder, "Block.prg")));
            node.AddFile(Path.Combine(folder, "Block.txt"));
            node.AddFile(Path.Combine(folder, "Block.csv"));

            // Removes by path alone. The node's own Block.prg is expected not to appear in
            // FileNames.
            node.RemoveFileItem(Path.Combine(folder, "Block.txt"));

            Assert.Equal(new[] { Path.Combine(folder, "Block.csv") }, node.FileNames);
        }

        [Fact]
        public async Task Shortcuts_of_a_vanished_folder_read_as_none()
        {
            // The private static method is called by reflection with a null first argument and a
            // folder that was never created. Invoke returns object, hence the cast to the task
            // type.
            var resolve = typeof(ServiceFolderExplorer).GetMethod("ResolveFolderShortcuts", BindingFlags.NonPublic | BindingFlags.Static);
            var vanished = new DirectoryNode(new DirectoryInfo(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))), null, new List<string> { "*.prg" });
            Assert.Empty(await (Task<List<INode>>)resolve.Invoke(null, new object[] { null, vanished }));
        }
    }
}
