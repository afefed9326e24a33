/*
 * Works out how many fixed-width items fit across the attached element and writes that count to
 * NavigationService.CollectionLimit. The count is recomputed whenever the element's size changes
 * and whenever LimitingEnabled changes. When limiting is off, the limit is set to -1. Nothing is
 * written while NavigationService is null.
 */
using System;
using System.Windows;
using System.Windows.Interactivity;
using System.Windows.Threading;
using CyteTix.Services;

namespace CyteTix.Views.HomeElementContentBrowserView.Behaviors
{
    public class LimitVisibleItemsBehavior : Behavior<FrameworkElement>
    {
        #region Data Members

        public static readonly DependencyProperty NavigationServiceProperty = DependencyProperty.Register(
            "NavigationService", typeof(NavigationService), typeof(LimitVisibleItemsBehavior), new UIPropertyMetadata(null));

        public static readonly DependencyProperty ItemWidthProperty = DependencyProperty.Register(
            "ItemWidth", typeof(double), typeof(LimitVisibleItemsBehavior), new UIPropertyMetadata(0.0));

        public static readonly DependencyProperty LimitingEnabledProperty = DependencyProperty.Register(
            "LimitingEnabled", typeof(bool), typeof(LimitVisibleItemsBehavior), new UIPropertyMetadata(
                LimitingEnabledChanged));

        #endregion

        #region Props

        public NavigationService NavigationService
        {
            get { return (NavigationService)GetValue(NavigationServiceProperty); }
            set { SetValue(NavigationServiceProperty, value); }
        }

        public double ItemWidth
        {
            get { return (double)GetValue(ItemWidthProperty); }
            set { SetValue(ItemWidthProperty, value); }
        }

        public bool LimitingEnabled
        {
            get { return (bool)GetValue(LimitingEnabledProperty); }
            set { SetValue(LimitingEnabledProperty, value); }
        }


        /// <summary>
        /// Property-changed callback for LimitingEnabled. It recomputes only once the behavior is
        /// attached, because UpdateCount reads AssociatedObject.ActualWidth. The null arguments do
        /// no harm, since UpdateCount ignores both of them.
        /// </summary>
        private static void LimitingEnabledChanged(DependencyObject i_D, DependencyPropertyChangedEventArgs i_E)
        {
            if (i_D is LimitVisibleItemsBehavior that && that.AssociatedObject != null)
            {
                that.UpdateCount(null, null);
            }
        }

        #endregion

        #region Override Methods

        protected override void OnAttached()
        {
            base.OnAttached();
            // Every size change of the element runs UpdateCount, so resizing updates the limit.
            AssociatedObject.SizeChanged += UpdateCount;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.SizeChanged -= UpdateCount;
        }

        #endregion

        #region Private Methods
        private void UpdateCount(object i_Sender, SizeChangedEventArgs i_E)
        {
            if (NavigationService == null)
                return;

            var actualWidth = AssociatedObject.ActualWidth;
            // Example: ActualWidth 530 and ItemWidth 100 give Floor(5.3) = 5 whole items. A partly
            // fitting item is not counted.
            NavigationService.CollectionLimit = LimitingEnabled ? (int)Math.Floor(actualWidth / ItemWidth) : -1;
        }
        #endregion

    }
}
