/*
 * Extension helpers that fill view lists and navigation tab lists from the adapters held by an
 * IHoneycombContainer. HoneycombLoadTabViews creates one hidden view model for each ITabView and
 * appends them in TabOrder sequence. InitializeTabViews, run after that, lets the container choose
 * the permitted tabs. For each one it attaches the view to the model with the same ID and unhides
 * it. HoneycombFirstVisible then finds the first unhidden tab after index zero.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Practices.ObjectBuilder2;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Honeycomb.Core.UI
{
    public static class Ui
    {
        /// <summary>
        /// Appends every view from container.Views, but only when some adapter implements
        /// IAdapterView. Nothing is cleared first, so a second call adds duplicates.
        /// </summary>
        public static void HoneycombLoadViews(this IList<IView> i_Views, IHoneycombContainer i_Container)
        {
            // possible no adapters exist
            if (i_Container.Adapters == null || !i_Container.Adapters.Any()) return;
            // possible no adpater views exist
            if (!i_Container.Adapters.OfType<IAdapterView>().Any()) return;
            // load views
            i_Container.Views.ForEach(i_X => i_X.Views.ForEach(i_Views.Add));
        }

        /// <summary>
        /// Lower TabOrder comes first, and tabs sharing a TabOrder keep their discovery order. For
        /// example, orders 2, 1, 2 give the order-1 tab, then both order-2 tabs as found. Items
        /// already in i_Views stay in front.
        /// </summary>
        public static void HoneycombLoadTabViews<T>(this IList<T> i_Views, IHoneycombContainer i_Container) where T : INavigationItemViewModel, new()
        {
            // possible no adapters exist
            if (i_Container.Adapters == null || !i_Container.Adapters.Any()) return;
            // load tabs to nullable tab items

            var list = new NodeList<T>();

            // load tab order for each view
            i_Container.Adapters.OfType<IAdapterView>().ForEach(i_X => i_X.Views.OfType<ITabView>().ForEach(i_Y => {
                                                                                                                      // get the view model incase the adapter injects new propties
                                                                                                                      var s_NewItem = Activator.CreateInstance<T>();
                                                                                                                      // ID is taken from TabName, and InitializeTabViews
                                                                                                                      // later uses it to find this model.
                                                                                                                      s_NewItem.ID = i_Y.TabName;
                                                                                                                      s_NewItem.ShouldHideOtherNavigationItems = i_Y.ShouldHideOtherNavigationTabs;
                                                                                                                      // Every tab starts hidden; only tabs that the
                                                                                                                      // container passes to InitializeTabViews become
                                                                                                                      // visible.
                                                                                                                      s_NewItem.IsHidden = true;
                                                                                                                      var s_Item = s_NewItem;

                                                                                                                      // arrange in correct order
                                                                                                                      try
                                                                                                                      {
                                                                                                                          list.Add(i_Y.TabOrder, s_Item);
                                                                                                                      }
                                                                                                                      catch (Exception e)
                                                                                                                      {
                                                                                                                          throw new Exception("Could not add TabView in the order specified in TabOrder", e);
                                                                                                                      }
                                                                                                                  }));

            // SortedList enumerates keys in ascending order, so the groups are appended from the
            // lowest TabOrder upward.
            list.ForEach(i_X => i_X.Value.ForEach(i_Views.Add));
        }

        /// <summary>
        /// Index 0 is skipped. For hidden flags [false, true, false] the result is 2. First throws
        /// InvalidOperationException when nothing after index 0 is visible.
        /// </summary>
        public static int HoneycombFirstVisible<T>(this IList<T> i_List) where T : INavigationItemViewModel { return i_List.IndexOf(i_List.Skip(1).First(i_X => !i_X.IsHidden)); }

        public static void InitializeTabViews(IHoneycombContainer i_Container, IEnumerable<INavigationItemViewModel> i_TabsItemViewModels)
        {
            // init permission based tabs
            i_Container.InitializePermisionBasedTabs(i_View =>
                                                     {
                                                         // set the view of the tab view
                                                         var s_ViewModel = i_TabsItemViewModels.First(i_Y => i_Y.ID == i_View.TabName);
                                                         // The lookup above throws if a permitted tab has no
                                                         // model whose ID equals its TabName, so
                                                         // HoneycombLoadTabViews must have filled the list
                                                         // first.
                                                         s_ViewModel.View = i_View;
                                                         s_ViewModel.IsHidden = false;
                                                     });
        }

        /// <summary>
        /// Views that are not of type T are skipped.
        /// </summary>
        public static void ViewsSetState<T>(IEnumerable<IView> i_TabViews, Action<T> i_Action) { i_TabViews.OfType<T>().ForEach(i_Action); }

        /// <summary>
        /// Groups items by integer key in ascending key order. Several items may share one key,
        /// which a plain SortedList would reject.
        /// </summary>
        private class NodeList<T> : SortedList<int, List<T>> where T : INavigationItemViewModel, new()
        {
            public void Add(int i_Key, T i_Info)
            {
                // An existing key appends to its list, and a new key starts a one-item list. For
                // example, adding a at 3, b at 1 and c at 3 gives {1:[b], 3:[a, c]}.
                if (Keys.Contains(i_Key)) this[i_Key].Add(i_Info);
                else
                    Add(i_Key, new List<T> {i_Info});
            }
        }
    }
}
