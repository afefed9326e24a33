/*
 * Code-behind for the recent-files view: it names RecentViewModel as its view model type and, once
 * loaded, asks that view model's recent-file collection to initialise its items.
 */
using Honeycomb.Sdk.v1_0.Adapter.View;
using System;
using Cannoli.v5_0.Base.Views;

namespace Adapter.Service.Recent.Views.RecentView
{
    public partial class RecentView : ViewBase, IView
    {
        public RecentView()
        {
            InitializeComponent();
            Loaded += RecentView_Loaded;
        }

        private void RecentView_Loaded(object i_Sender, System.Windows.RoutedEventArgs i_EventArgs)
        {
            // Each cast is null-conditional, so a missing or different DataContext does nothing;
            // the returned task is not awaited.
            var view = i_Sender as RecentView;
            (view?.DataContext as RecentViewModel)?.RecentExecutedFiles?.InitAllItemsAsync();
        }

        public override Type GetIViewModelType()
        {
            return typeof(RecentViewModel);
        }
    }
}
