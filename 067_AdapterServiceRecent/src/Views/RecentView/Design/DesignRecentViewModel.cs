/*
 * Supplies sample data for designing the recent view: two entries, one with a UID and several
 * routines and one without a UID, plus a selected entry.
 */
using System;
using Adapter.Service.Recent.Models;

namespace Adapter.Service.Recent.Views.RecentView.Design
{
    public class DesignRecentViewModel : RecentViewModel
    {
        public DesignRecentViewModel()
        {
            // The collection initializer replaces the constructor's list with one that has no sort
            // description set, so the entries keep the order written here.
            RecentExecutedFiles = new RecentExecutedFiles
            {
                RecentExecutedItems =
                    new Models.SortableCollectionComponent.SortableObservableCollection<RecentExecutedItem>
                    {
                        new RecentExecutedItem
                        {
                            Name = "CarBody",
                            UID = "7E81EEFC-219A-49A6-A6DF-8C6D70F69A6B",
                            LastExecutedTime = DateTime.Now,
                            HasMultipleRoutines = true
                        },
                        new RecentExecutedItem
                        {
                            Name = "MyPlayList",
                            LastExecutedTime = DateTime.Now,
                        }
                    }
            };
            // The selection is a separate instance from the list entries, even though it shares a
            // name with the first one.
            SelectedRecentExecuted = new RecentExecutedItem
            {
                LastExecutedTime = DateTime.Now,
                Name = "CarBody",
            };
        }
    }
}
