/*
 * Tab view model holding the tab collection and the currently selected tab. Both setters raise
 * change notification through NotifyChangedThis.
 */
using System;
using UserControls.BaseIf;

namespace UserControls.TabViewIf
{
    internal class ViewModelTab : ViewModelBase, IViewModelTab
    {
        #region attributes
        private ObservableCollectionTabs Tabs_;
        private Tab CurrentTab_;
        #endregion attributes
        #region properties
        /// <summary>
        /// Tabs can be replaced only inside the class, so bindings follow the one collection
        /// created in the constructor and see changes through its collection events.
        /// </summary>
        public ObservableCollectionTabs Tabs 
        {
            get => Tabs_;
            private set
            {
                Tabs_ = value;
                NotifyChangedThis();
            }
        }
        public Tab CurrentTab 
        {
            get => CurrentTab_;
            // There is no check that the tab belongs to Tabs, and null is accepted.
            set
            {
                CurrentTab_ = value;
                NotifyChangedThis();
            }
        }
        #endregion properties
        #region constructors
        #region public

        public ViewModelTab()
        {
            Tabs = new ObservableCollectionTabs();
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
