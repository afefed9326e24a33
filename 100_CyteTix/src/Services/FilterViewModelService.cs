/*
 * Filters the nodes of the navigation service's active collection by a search string. A node's
 * IsVisible is set when the string occurs in its name, ignoring case under the current culture.
 * Setting SearchString reapplies the filter at once. A change of active collection resets the
 * search to empty, which makes every node visible again.
 */
using System;
using Cannoli.v5_0.Base.ViewModels.Simple;
using CyteTix.Interfaces;

namespace CyteTix.Services
{
    public class FilterViewModelService : SimpleModelBase
    {
        private INavigationService _navigationService;

        public INavigationService NavigationService
        {
            get => _navigationService;
            // The old service is unsubscribed before the swap, so a replaced service can no longer
            // clear this search.
            set
            {
                if (_navigationService != null)
                    _navigationService.ActiveCollectionChanged -= NavigationServiceOnActiveCollectionChanged;

                _navigationService = value;

                if (_navigationService != null)
                    _navigationService.ActiveCollectionChanged += NavigationServiceOnActiveCollectionChanged;
            }
        }

        public string SearchString
        {
            get => Get<string>();
            set
            {
                Set(value);
                OnUpdateSearch();
            }
        }

        public FilterViewModelService()
        {
        }

        private void NavigationServiceOnActiveCollectionChanged(object i_Sender, EventArgs i_EventArgs)
        {
            SearchString = "";
        }

        /// <summary>
        /// Does nothing when no service or no active collection is set. For example, with
        /// SearchString "ab" a node named "Table" stays visible and "Chair" is hidden. A null or
        /// empty string shows every node.
        /// </summary>
        private void OnUpdateSearch()
        {
            if (NavigationService?.ActiveCollection == null)
                return;

            foreach (var treeNode in NavigationService.ActiveCollection)
                treeNode.IsVisible = string.IsNullOrEmpty(SearchString) ||
                                     treeNode.Name.IndexOf(SearchString, StringComparison.CurrentCultureIgnoreCase) >=
                                     0;
        }
    }
}
