using Cannoli.v5_0.Base.Views;
using ViewBase = Cannoli.v5_0.Base.Views.ViewBase;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using System;
using System.CodeDom.Compiler;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using CyteTix.Views.HomeElementContentBrowserView.Controls;

namespace CyteTix.Views.HomeElementContentBrowserView
{
    public partial class BrowserView : ViewBase, IComponentConnector
    {
        /// <summary>
        /// Taken from DataContext once in the constructor; it is null if no matching view model is
        /// set by then.
        /// </summary>
        private readonly HomeElementContentBrowserViewModel _viewModel;

        #region DPs

        /// <summary>
        /// The service adapter property
        /// </summary>
        public static readonly DependencyProperty ServiceCRUDableProperty =
            DependencyProperty.Register("ServiceCRUDable", typeof(IServiceCRUDable), typeof(BrowserView),
                new PropertyMetadata(null, OnServiceCrudableChanged));

        /// <summary>
        /// The is start view property
        /// </summary>
        public static readonly DependencyProperty IsStartViewProperty =
            DependencyProperty.Register("IsStartView", typeof(bool), typeof(BrowserView), new UIPropertyMetadata((PropertyChangedCallback)null));

        /// <summary>
        /// Gets or sets the service adapter.
        /// </summary>
        /// <value>The service adapter.</value>
        public IServiceCRUDable ServiceCRUDable
        {
            get { return (IServiceCRUDable)GetValue(ServiceCRUDableProperty); }
            set { SetValue(ServiceCRUDableProperty, value); }
        }

        /// <summary>
        /// Called when [service crudable changed].
        /// </summary>
        /// <param name="i_D">The o.</param>
        /// <param name="i_E">The instance containing the event data.</param>
        private static async void OnServiceCrudableChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            // Each change to the service swaps the tab view on the view model; the async void
            // handler only awaits the swap and does not return the task to the caller.
            var view = i_D as BrowserView;
            if (view != null)
            {
                // Throws if DataContext was not a HomeElementContentBrowserViewModel when the view
                // was constructed.
                await view._viewModel.SwapTabView(i_E.NewValue as IServiceCRUDable);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether this is the start view.
        /// </summary>
        /// <value><c>true</c> if this is the start view; otherwise, <c>false</c>.</value>
        public bool IsStartView
        {
            get { return (bool)GetValue(IsStartViewProperty); }
            set { SetValue(IsStartViewProperty, value); }
        }
        #endregion DPs

        /// <summary>
        /// Initializes a new instance of the <see cref="BrowserView"/> class.
        /// </summary>
        public BrowserView()
        {
            InitializeComponent();
            // Captured once; a DataContext assigned later does not update this field.
            _viewModel = DataContext as HomeElementContentBrowserViewModel;
        }

        /// <summary>
        /// Gets the GetIViewModelType
        /// </summary>
        /// <returns></returns>
        public override Type GetIViewModelType()
        {
            return typeof(HomeElementContentBrowserViewModel);
        }
    }
}
