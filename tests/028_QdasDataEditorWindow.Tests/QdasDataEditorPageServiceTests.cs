/*
 * Drives the Qdas editor service with its view model set directly: records handed in become column
 * headers and per-column options, edits to those records show through GetQdasDataItemCollections,
 * and an empty collection clears the columns.
 */
using System.Collections.ObjectModel;
using QdasDataEditorWindow.Services;
using QdasDataEditorWindow.Views.QdasDataEditorPage;
using QdasDataEditorWindow.Views.QdasDataEditorPage.Models;
using Xunit;

namespace QdasDataEditorWindow.Tests
{
    /// <summary>
    /// The host hands the embedded editor its Qdas records and reads the edited ones back. The page itself (WPF) is
    /// not created here: the service gets the view model that its createControl would make.
    /// </summary>
    public class QdasDataEditorPageServiceTests
    {
        private static QdasDataEditorPageService ServiceWithViewModel()
        {
            var service = new QdasDataEditorPageService();
            // The view model property is set by reflection, in place of what createControl would
            // do.
            typeof(QdasDataEditorPageService).GetProperty(nameof(QdasDataEditorPageService.QdasDataEditorPageViewModel))
                .SetValue(service, new QdasDataEditorPageViewModel());
            return service;
        }

        /// <summary>
        /// Each key gets an item whose DisplayValue is the id plus the key and whose only option is
        /// "opt-" plus the key.
        /// </summary>
        private static QdasItemCollection Record(string id, params string[] keys)
        {
            var record = new QdasItemCollection { PcdId = id };
            foreach (string key in keys)
            {
                var item = new QdasItem { DisplayValue = id + key };
                item.ValueOptions.Add("opt-" + key);
                record.AddPair(key, item);
            }
            return record;
        }

        [Fact]
        public void Records_GiveColumnsFromTheFirstRecordsKeys_AndEditsComeBack()
        {
            var service = ServiceWithViewModel();
            service.SetDisplayMessage("No data");
            // The second record carries an extra key, K2900, which the headers leave out because
            // columns come from the first record only.
            var records = new ObservableCollection<QdasItemCollection> { Record("DIM1", "K2001", "K2002"), Record("DIM2", "K2001", "K2002", "K2900") };

            service.SetQdasDataItemCollections(records);

            var vm = service.QdasDataEditorPageViewModel;
            Assert.Equal(new[] { "K2001", "K2002" }, vm.QdasEditorDataHeaders);
            Assert.Equal("K2002", vm.QdasEditorDataColumnSources[1].Key);
            Assert.Equal(new[] { "opt-K2002" }, vm.QdasEditorDataColumnSources[1].Value);
            // The message set before is cleared once records arrive.
            Assert.Equal("", vm.DisplayMessage);

            records[1].ItemCollection[0].Value.DisplayValue = "edited";
            // An edit made to a handed-in record is seen through the collections the service
            // returns.
            Assert.Equal("edited", service.GetQdasDataItemCollections()[1].ItemCollection[0].Value.DisplayValue);

            service.SetQdasDataItemCollections(new ObservableCollection<QdasItemCollection>());
            Assert.Empty(vm.QdasEditorDataHeaders);
            Assert.Empty(vm.QdasEditorDataColumnSources);
        }
    }
}
