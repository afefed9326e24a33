/*
 * Holds the editor page's state: the rows, the ordered column headers, the per-key option lists
 * for those columns, and a status message. Headers and column sources are filled in the same key
 * order. The constructor creates each collection empty, so the grid can subscribe to the headers
 * at initialization and callers can clear them without null checks.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

using QdasDataEditorWindow.Views.QdasDataEditorPage.Models;

namespace QdasDataEditorWindow.Views.QdasDataEditorPage
{
    public class QdasDataEditorPageViewModel : NotifyPropertyViewModel
    {
        public ObservableCollection<QdasItemCollection> QdasEditorData
        {
            get => Get<ObservableCollection<QdasItemCollection>>();
            set => Set(value);
        }

        public ObservableCollection<string> QdasEditorDataHeaders
        {
            get => Get<ObservableCollection<string>>();
            set => Set(value);
        }

        public ObservableCollection<KeyValuePair<string, ObservableCollection<string>>> QdasEditorDataColumnSources
        {
            get => Get<ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>>();
            set => Set(value);
        }


        public string DisplayMessage
        {
            get => Get<string>();
            set => Set(value);
        }



        public QdasDataEditorPageViewModel()
        {
            QdasEditorData = new ObservableCollection<QdasItemCollection>();
            QdasEditorDataHeaders = new ObservableCollection<string>();
            QdasEditorDataColumnSources = new ObservableCollection<KeyValuePair<string, ObservableCollection<string>>>();
        }
    }
}
