/*
 * Code-behind for the breadcrumb view. After the XAML is initialized, it calls Load on the data
 * context if that derives from SuperSimpleModelBase, and reports BreadcrumbViewModel as its
 * view-model type.
 */
using System;
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0.Interfaces;
using CyteTix.Interfaces;
using CyteTix.Models;

namespace CyteTix.Views.BreadCrumbView
{
    /// <summary>
    /// Interaction logic for BreadcrumbView.xaml
    /// </summary>
    public partial class BreadcrumbView
    {
        public BreadcrumbView()
        {
            InitializeComponent();
            var loading = DataContext as SuperSimpleModelBase;
            loading?.Load();
        }

        #region IViewBase

        public override Type GetIViewModelType() => typeof(BreadcrumbViewModel);

        #endregion IViewBase
    }
}
