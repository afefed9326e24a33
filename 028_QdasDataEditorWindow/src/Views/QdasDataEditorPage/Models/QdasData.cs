/*
 * Row model for the editor grid. Each row carries an identifier and an ordered list of key/item
 * pairs, and each item holds its current display value and the options it may take. A list of
 * pairs is used instead of a dictionary, so order is kept and the grid can address items by
 * position.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace QdasDataEditorWindow.Views.QdasDataEditorPage.Models
{
    // Collection items
    public class QdasItemCollection : NotifyPropertyViewModel
    {
        public string PcdId
        {
            get => Get<string>();
            set => Set(value);
        }

        public ObservableCollection<KeyValuePair<string, QdasItem>> ItemCollection
        {
            get => Get<ObservableCollection<KeyValuePair<string, QdasItem>>>();
            set => Set(value);
        }


        public void AddPair(string key, QdasItem value)
        {
            // ItemCollection is created in the constructor, so this can be called on any newly
            // built row.
            ItemCollection.Add(new KeyValuePair<string, QdasItem>(key, value));
        }

        public QdasItemCollection()
        {
            ItemCollection = new ObservableCollection<KeyValuePair<string, QdasItem>>();
            PcdId = "";
        }
    }


    // Qdas-property name and value pair
    public class QdasItem : NotifyPropertyViewModel
    {
        public ObservableCollection<string> ValueOptions
        {
            get => Get<ObservableCollection<string>>();
            set => Set(value);
        }

        public string DisplayValue
        {
            get => Get<string>();
            set => Set(value);
        }

        public QdasItem()
        {
            // When the first row's item for a key has no options, the grid builds a text column
            // for that key.
            ValueOptions = new ObservableCollection<string>();
            DisplayValue = string.Empty;
        }
    }
}
