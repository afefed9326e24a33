using System;
using System.IO;
using StatisticsQdasOnView.Services;
using StatisticsQdasOnView.Views.MainView;
using StatisticsQdasOnView.Views.MainView.Commands;
using Xunit;

namespace StatisticsQdasOnView.Tests
{
    /// <summary>
    /// The host fills the Q-DAS output dialog from its folders and choices; OK needs a configuration and a catalog
    /// and signals the host. The window (WPF) is not opened: the service gets the model that GetMainWindow makes.
    /// </summary>
    public class StatOnQdasViewServiceTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "qdason-" + Guid.NewGuid().ToString("N"));
        private readonly StatOnQdasViewService _service = StatOnQdasViewService.Instance;
        private readonly MainViewModel _model = new MainViewModel(new AcceptCommand());

        public StatOnQdasViewServiceTests()
        {
            Directory.CreateDirectory(_folder);
            foreach (string name in new[] { "Plant.qdascfg.xml", "Lab.qdascfg.xml", "Parts.dfd", "Other.dfd", "readme.txt" })
                File.WriteAllText(Path.Combine(_folder, name), "");
            typeof(StatOnQdasViewService).GetProperty(nameof(StatOnQdasViewService.MainViewModel)).SetValue(_service, _model);
        }

        public void Dispose() => Directory.Delete(_folder, true);

        [Fact]
        public void FoldersGiveTheLists_AndOkNeedsBothFiles()
        {
            int oks = 0;
            _service.DialogOkEvent = () => oks++;

            _service.SetConfigurationFilePath(_folder);
            _service.SetCatalogFilePath(_folder);
            Assert.Equal(new[] { "Lab", "Plant" }, new System.Collections.Generic.SortedSet<string>(_model.ConfigurationFileNames));
            Assert.Equal(new[] { "Other", "Parts" }, new System.Collections.Generic.SortedSet<string>(_model.CatalogFileNames));

            _service.SetConfigurationFileName("plant.QDASCFG.xml");
            _service.SetCatalogFileName("Missing.dfd");
            Assert.Equal("Plant", _service.GetConfigurationFileName());
            Assert.Equal("", _service.GetCatalogFileName());
            Assert.False(_model.AcceptCommand.CanExecute(null));

            _service.SetCatalogFileName(@"C:\Catalogs\PARTS.dfd");
            Assert.Equal("Parts", _service.GetCatalogFileName());
            Assert.True(_model.AcceptCommand.CanExecute(null));
            _model.AcceptCommand.Execute(null);
            Assert.Equal(1, oks);
        }

        [Fact]
        public void OnlyDatabaseOptionZero_AndTheTwoOutputTypes_AreTaken_WithoutEchoToTheHost()
        {
            int changes = 0;
            _service.OnCurrentDatabaseOptionChanged = option => changes++;

            _service.SetOutputFileType(1);
            _service.SetOutputFileType(2);
            Assert.Equal(1, _service.GetOutputFileType());
            _service.SetCurrentDatabaseOption(1);
            _service.SetCurrentDatabaseOption(0);
            Assert.Equal(0, _service.GetCurrentDatabaseType());
            Assert.Equal(0, changes);
        }
    }
}
