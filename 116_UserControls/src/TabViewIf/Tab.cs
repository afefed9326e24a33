/*
 * Represents one tab: an id, a header control and the content to embed. All three are fixed at
 * construction, and the two views raise property change notifications when assigned.
 */
using System.Windows.Controls;
using UserControls.BaseIf;

namespace UserControls.TabViewIf
{
    public class Tab : ViewModelBase, ITab
    {
        #region attributes
        private ContentControl HeaderView_;
        private object EmbeddedView_;
        #endregion attributes
        #region properties
        /// <summary>
        /// Id has no change notification, unlike the two views. It is the value
        /// ObservableCollectionTabs.GetItemOfID compares.
        /// </summary>
        public string Id { get;  private set; }
        public ContentControl HeaderView
        {
            get => HeaderView_;
            private set
            {
                HeaderView_ = value;
                NotifyPropertyChanged();
            }
        }
        public object EmbeddedView
        {
            get => EmbeddedView_;
            private set
            {
                EmbeddedView_ = value;
                NotifyPropertyChanged();
            }
        }
        #endregion properties
        #region constructors
        #region public

        public Tab(string id, ContentControl headerView, object embeddedView)
        {
            Id = id;
            // Assigning through the private setters raises PropertyChanged during construction,
            // before any listener can be attached.
            HeaderView = headerView;
            EmbeddedView = embeddedView;
        }
        #endregion public
        #region internal
        public override T Get<T>(string i_ParamName = null) => throw new System.NotImplementedException();

        public override bool Set<T>(T i_Value, string i_PropName = null) => throw new System.NotImplementedException();

        protected override void Load(object obj) => throw new System.NotImplementedException();

        protected override void UnLoad(object obj) => throw new System.NotImplementedException();
        #endregion internal
        #endregion constructors
    }
}
