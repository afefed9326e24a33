/*
 * Code-behind for a WPF view that builds its XAML content and reports
 * FavoritesDetailsScopeViewModel as its view-model type.
 */
using System;
using System.Windows;
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0.Interfaces.Enums;
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Adapter.Service.Favorites.Views.FavoritesDetailsScopeView
{
    /// <summary>
    /// Interaction logic for FavoritesDetailsScopeView.xaml
    /// </summary>
    public partial class FavoritesDetailsScopeView : ViewBase,
        IView
    {
        public FavoritesDetailsScopeView()
        {
            // Creates the elements declared in the matching XAML file.
            InitializeComponent();
        }

        public override Type GetIViewModelType()
        {
            return typeof(FavoritesDetailsScopeViewModel);
        }
    }
}
