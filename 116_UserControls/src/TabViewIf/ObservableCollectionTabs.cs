/*
 * Observable list of tabs with lookup by id.
 */
namespace UserControls.TabViewIf
{
    public class ObservableCollectionTabs : System.Collections.ObjectModel.ObservableCollection<Tab>, IObservableCollectionTabs
    {
        #region methods
        #region public

        /// <summary>
        /// Linear scan with ordinal string equality. Returns the first tab whose Id matches, or
        /// null when none matches, including for an empty list.
        /// </summary>
        public Tab GetItemOfID(string id)
        {
            Tab result = null;
            foreach(var item in this)
            {
                if(id == item.Id)
                {
                    result = item;
                    break;
                }
            }
            return result;
        }
        #endregion public
        #endregion methods
    }
}
