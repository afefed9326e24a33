/*
 * Creates the editor page together with its view model, then feeds that view model. Rows are
 * replaced whole, and the grid's headers and per-column value options are rebuilt from the keys of
 * the first row. The view model exists only after createControl has run, so every other method
 * here needs the control to have been created first.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Controls;

using PcDmisShared;

using QdasDataEditorWindow.Views.QdasDataEditorPage;
using QdasDataEditorWindow.Views.QdasDataEditorPage.Models;

namespace QdasDataEditorWindow.Services
{
    public class QdasDataEditorPageService : BaseManagedControlService
    {
        public QdasDataEditorPageViewModel QdasDataEditorPageViewModel { get; private set; }

        public ObservableCollection<QdasItemCollection> GetQdasDataItemCollections()
        {
            return QdasDataEditorPageViewModel.QdasEditorData;
        }

        /// <summary>
        /// Headers and sources are cleared and refilled rather than replaced, because the grid
        /// listens to that same header collection instance; clearing it makes the grid drop its
        /// added columns. An empty list leaves no added columns and keeps the current message.
        /// </summary>
        public void SetQdasDataItemCollections(ObservableCollection<QdasItemCollection> itemCollections)
        {
            QdasDataEditorPageViewModel.QdasEditorData = itemCollections;

            QdasDataEditorPageViewModel.QdasEditorDataHeaders.Clear();
            QdasDataEditorPageViewModel.QdasEditorDataColumnSources.Clear();
            if (itemCollections.Count > 0)
            {
                foreach(var item in itemCollections[0].ItemCollection)
                {
                    // The source pair is added before its header because the grid looks up the
                    // header's key in the sources as soon as the header arrives.
                    QdasDataEditorPageViewModel.QdasEditorDataColumnSources.Add(new KeyValuePair<string, ObservableCollection<string>>(item.Key, item.Value.ValueOptions));
                    QdasDataEditorPageViewModel.QdasEditorDataHeaders.Add(item.Key);
                }
                SetDisplayMessage("");
            }
        }

        public void SetDisplayMessage(string message)
        {
            QdasDataEditorPageViewModel.DisplayMessage = message;
        }

        protected override System.Windows.FrameworkElement createControl()
        {
            QdasDataEditorPageViewModel = new QdasDataEditorPageViewModel();
            return new QdasDataEditorPage(QdasDataEditorPageViewModel);
        }

    }

}
